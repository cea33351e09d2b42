' Holds one Customers row as string properties for CustomerReq. DBRowsToObject creates it and
' fills it through DataRowToCXObject, and Save(Customer) passes it to DBUpdateObject. Each public
' setter stores the value, raises that field's own flag and sets IsDirty, which comes from
' CXStatefulBase. One assignment therefore marks both which field changed and that the object
' changed. Nothing in this class clears the flags or IsDirty.
Imports VelreLor.Common.BusinessObject.BaseClass

Namespace NorthWindStatefulObjects
Public Class Customer
    Inherits CXStatefulBase

    '----- Private Members
    Private mstrAddress As String
    ''' <summary>
    ''' Each mblnf...__ flag starts False, and its property's setter sets it True even when the new
    ''' value equals the old one; the getter never reads it.
    ''' </summary>
    Private mblnfAddress__ As Boolean = False
    Private mstrCity As String
    Private mblnfCity__ As Boolean = False
    Private mstrCompanyName As String
    Private mblnfCompanyName__ As Boolean = False
    Private mstrContactName As String
    Private mblnfContactName__ As Boolean = False
    Private mstrContactTitle As String
    Private mblnfContactTitle__ As Boolean = False
    Private mstrCountry As String
    Private mblnfCountry__ As Boolean = False
    Private mstrCustomerID As String
    Private mblnfCustomerID__ As Boolean = False
    Private mstrFax As String
    Private mblnfFax__ As Boolean = False
    Private mstrPhone As String
    Private mblnfPhone__ As Boolean = False
    Private mstrPostalCode As String
    Private mblnfPostalCode__ As Boolean = False
    Private mstrRegion As String
    Private mblnfRegion__ As Boolean = False
    Private mstrPhone2 As String
    Private mblnfPhone2__ As Boolean = False
    Private mstrFax2 As String
    Private mblnfFax2__ As Boolean = False
    Private mstrCellPhone As String
    Private mblnfCellPhone__ As Boolean = False
    Private mstrCellPhone2 As String
    Private mblnfCellPhone2__ As Boolean = False

    ''' <summary>
    ''' Kept apart from CustomerID: setting CustomerID leaves it untouched, and setting it changes
    ''' neither a flag nor IsDirty. It is Friend, so only code in this assembly can assign it.
    ''' </summary>
    Private mstrOldCustomerID As String

    Friend Property OldCustomerID() As String
        Get
            OldCustomerID = mstrOldCustomerID
        End Get
        Set(ByVal Value As String)
            mstrOldCustomerID = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing still counts as a change, and the flag and IsDirty are set just as for any
    ''' other value.
    ''' </summary>
    Public Property Address() As String
        Get
            Address = mstrAddress
        End Get
        Set(ByVal Value As String)
            mstrAddress = Value
            mblnfAddress__ = True
            IsDirty = True
        End Set
    End Property
    Public Property City() As String
        Get
            City = mstrCity
        End Get
        Set(ByVal Value As String)
            mstrCity = Value
            mblnfCity__ = True
            IsDirty = True
        End Set
    End Property
    Public Property CompanyName() As String
        Get
            CompanyName = mstrCompanyName
        End Get
        Set(ByVal Value As String)
            mstrCompanyName = Value
            mblnfCompanyName__ = True
            IsDirty = True
        End Set
    End Property
    Public Property ContactName() As String
        Get
            ContactName = mstrContactName
        End Get
        Set(ByVal Value As String)
            mstrContactName = Value
            mblnfContactName__ = True
            IsDirty = True
        End Set
    End Property
    Public Property ContactTitle() As String
        Get
            ContactTitle = mstrContactTitle
        End Get
        Set(ByVal Value As String)
            mstrContactTitle = Value
            mblnfContactTitle__ = True
            IsDirty = True
        End Set
    End Property
    Public Property Country() As String
        Get
            Country = mstrCountry
        End Get
        Set(ByVal Value As String)
            mstrCountry = Value
            mblnfCountry__ = True
            IsDirty = True
        End Set
    End Property
    ''' <summary>
    ''' The primary-key column in CustomerReq's attributes. Unlike Employees.EmployeeID, its setter
    ''' is Public and marks the object dirty like the other fields do.
    ''' </summary>
    Public Property CustomerID() As String
        Get
            CustomerID = mstrCustomerID
        End Get
        Set(ByVal Value As String)
            mstrCustomerID = Value
            mblnfCustomerID__ = True
            IsDirty = True
        End Set
    End Property
    Public Property Fax() As String
        Get
            Fax = mstrFax
        End Get
        Set(ByVal Value As String)
            mstrFax = Value
            mblnfFax__ = True
            IsDirty = True
        End Set
    End Property
    Public Property Phone() As String
        Get
            Phone = mstrPhone
        End Get
        Set(ByVal Value As String)
            mstrPhone = Value
            mblnfPhone__ = True
            IsDirty = True
        End Set
    End Property
    Public Property PostalCode() As String
        Get
            PostalCode = mstrPostalCode
        End Get
        Set(ByVal Value As String)
            mstrPostalCode = Value
            mblnfPostalCode__ = True
            IsDirty = True
        End Set
    End Property
    Public Property Region() As String
        Get
            Region = mstrRegion
        End Get
        Set(ByVal Value As String)
            mstrRegion = Value
            mblnfRegion__ = True
            IsDirty = True
        End Set
    End Property
    ''' <summary>
    ''' Phone2, Fax2, CellPhone and CellPhone2 match the PropertyName values that CustomerReq's
    ''' attributes give for the columns with spaces in their names.
    ''' </summary>
    Public Property Phone2() As String
        Get
            Phone2 = mstrPhone2
        End Get
        Set(ByVal Value As String)
            mstrPhone2 = Value
            mblnfPhone2__ = True
            IsDirty = True
        End Set
    End Property
    Public Property Fax2() As String
        Get
            Fax2 = mstrFax2
        End Get
        Set(ByVal Value As String)
            mstrFax2 = Value
            mblnfFax2__ = True
            IsDirty = True
        End Set
    End Property
    Public Property CellPhone() As String
        Get
            CellPhone = mstrCellPhone
        End Get
        Set(ByVal Value As String)
            mstrCellPhone = Value
            mblnfCellPhone__ = True
            IsDirty = True
        End Set
    End Property
    Public Property CellPhone2() As String
        Get
            CellPhone2 = mstrCellPhone2
        End Get
        Set(ByVal Value As String)
            mstrCellPhone2 = Value
            mblnfCellPhone2__ = True
            IsDirty = True
        End Set
    End Property
    ''' <summary>
    ''' Leaves every string Nothing and every flag False, so a new Customer starts with no field
    ''' marked as assigned.
    ''' </summary>
    Public Sub New()

    End Sub
End Class
End Namespace
