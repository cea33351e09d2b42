' Holds one product's column values for the mapping in ProductReq, with a private flag per field
' that each public setter sets to True and an IsDirty mark kept on the base class. ProductID and
' OldProductID can only be set from inside the assembly, and ProductID's setter touches neither
' its flag nor IsDirty. ProductReq fills the OrderDetail list when it loads and checks
' OrderDetailIsLoaded when it saves.
Option Strict On
Option Explicit On 

Imports VelreLor.Common.BusinessObject.BaseClass
Imports VelreLor.Common.BusinessObject.CXAttribute
Imports VelreLor.Common.BusinessObject.Filters

Namespace NorthWindStatefulObjects

    Public Class Product
        Inherits CXStatefulBase

#Region "Attributes"

        ''' <summary>
        ''' Each value field is paired with a flag that starts False and becomes True once its
        ''' public setter runs. No code in this class clears a flag, so each one marks a field
        ''' assigned since construction.
        ''' </summary>
        Private mlngCategoryID As Int32
        Private mblnfCategoryID__ As Boolean = False
        Private mblnDiscontinued As Boolean
        Private mblnfDiscontinued__ As Boolean = False
        Private mlngProductID As Int32
        Private mblnfProductID__ As Boolean = False
        Private mstrProductName As String
        Private mblnfProductName__ As Boolean = False
        Private mstrQuantityPerUnit As String
        Private mblnfQuantityPerUnit__ As Boolean = False
        Private mintReorderLevel As Int16
        Private mblnfReorderLevel__ As Boolean = False
        Private mlngSupplierID As Int32
        Private mblnfSupplierID__ As Boolean = False
        Private mcurUnitPrice As Decimal
        Private mblnfUnitPrice__ As Boolean = False
        Private mintUnitsInStock As Int16
        Private mblnfUnitsInStock__ As Boolean = False
        Private mintUnitsOnOrder As Int16
        Private mblnfUnitsOnOrder__ As Boolean = False
#End Region

        ''' <summary>
        ''' Stores an earlier key value apart from ProductID; it is set only through this Friend
        ''' property.
        ''' </summary>
        Friend Property OldProductID() As Int32
            Get
                Return mlngOldProductID
            End Get
            Set(ByVal Value As Int32)
                mlngOldProductID = Value
            End Set
        End Property
        Private mlngOldProductID As Int32

        ''' <summary>
        ''' Like the other public setters, this one stores the value, sets the field's flag and
        ''' marks the object dirty, even when the new value equals the old one.
        ''' </summary>
        Public Property CategoryID() As Int32
            Get
                Return mlngCategoryID
            End Get
            Set(ByVal Value As Int32)
                mlngCategoryID = Value
                mblnfCategoryID__ = True
                IsDirty = True
            End Set
        End Property

        Public Property Discontinued() As Boolean
            Get
                Return mblnDiscontinued
            End Get
            Set(ByVal Value As Boolean)
                mblnDiscontinued = Value
                mblnfDiscontinued__ = True
                IsDirty = True
            End Set
        End Property

        ''' <summary>
        ''' Read-only outside 006 (Friend setter, for loading). The ProductReq mapping marks ProductID as an auto-incremented,
        ''' non-updatable primary key.
        ''' </summary>
        Public Property ProductID() As Int32
            Get
                Return mlngProductID
            End Get
            Friend Set(ByVal Value As Int32)
                mlngProductID = Value
            End Set
        End Property

        Public Property ProductName() As String
            Get
                Return mstrProductName
            End Get
            Set(ByVal Value As String)
                mstrProductName = Value
                mblnfProductName__ = True
                IsDirty = True
            End Set
        End Property

        Public Property QuantityPerUnit() As String
            Get
                Return mstrQuantityPerUnit
            End Get
            Set(ByVal Value As String)
                mstrQuantityPerUnit = Value
                mblnfQuantityPerUnit__ = True
                IsDirty = True
            End Set
        End Property

        Public Property ReorderLevel() As Int16
            Get
                Return mintReorderLevel
            End Get
            Set(ByVal Value As Int16)
                mintReorderLevel = Value
                mblnfReorderLevel__ = True
                IsDirty = True
            End Set
        End Property

        Public Property SupplierID() As Int32
            Get
                Return mlngSupplierID
            End Get
            Set(ByVal Value As Int32)
                mlngSupplierID = Value
                mblnfSupplierID__ = True
                IsDirty = True
            End Set
        End Property

        Public Property UnitPrice() As Decimal
            Get
                Return mcurUnitPrice
            End Get
            Set(ByVal Value As Decimal)
                mcurUnitPrice = Value
                mblnfUnitPrice__ = True
                IsDirty = True
            End Set
        End Property

        Public Property UnitsInStock() As Int16
            Get
                Return mintUnitsInStock
            End Get
            Set(ByVal Value As Int16)
                mintUnitsInStock = Value
                mblnfUnitsInStock__ = True
                IsDirty = True
            End Set
        End Property

        Public Property UnitsOnOrder() As Int16
            Get
                Return mintUnitsOnOrder
            End Get
            Set(ByVal Value As Int16)
                mintUnitsOnOrder = Value
                mblnfUnitsOnOrder__ = True
                IsDirty = True
            End Set
        End Property

        ''' <summary>
        ''' ProductReq.DBRowsToObject fills this list from child rows, and ProductReq.Save walks it,
        ''' casting each item to OrderDetail. Assigning it changes neither IsDirty nor
        ''' OrderDetailIsLoaded.
        ''' </summary>
        Public Property OrderDetail() As ArrayList
            Get
                Return mcolOrderDetail
            End Get
            Set(ByVal Value As ArrayList)
                mcolOrderDetail = Value
            End Set
        End Property
        Private mcolOrderDetail As ArrayList
        ''' <summary>
        ''' Backs OrderDetailIsLoaded; ProductReq.Save writes the OrderDetail items only when this
        ''' is True.
        ''' </summary>
        Private mblnOrderDetailIsLoaded As Boolean

        Public ReadOnly Property OrderDetailIsLoaded() As Boolean
            Get
                Return mblnOrderDetailIsLoaded
            End Get
        End Property
    End Class
End Namespace
