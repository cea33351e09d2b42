' Holds one serial-number row of an order detail as an object. Its setters record which fields
' were assigned and mark the object dirty on CXStatefulBase. The current key values sit beside Old
' copies that only Friend code can read or write.
Imports VelreLor.Common.BusinessObject.CXAttribute
Imports VelreLor.Common.BusinessObject
Imports VelreLor.Common.Exceptions
Namespace NorthWindStatefulObjects
Public Class OrderDetailSN
    Inherits VelreLor.Common.BusinessObject.BaseClass.CXStatefulBase

    Private mstrSerialNumber As String
    ''' <summary>
    ''' Each __ flag turns True on the first assignment through its property and is never reset
    ''' here. It shows which fields were set, including those set to their default values.
    ''' </summary>
    Private mblnfSerialNumber__ As Boolean = False
    Private mlngProductID As Integer
    Private mblnfProductID__ As Boolean = False
    Private mlngOrderID As Integer
    Private mblnfOrderID__ As Boolean = False
    Private mstrOldSerialNumber As String
    Private mlngOldProductID As Integer
    Private mlngOldOrderID As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Setting an Old property neither flags a field nor marks the object dirty, unlike the public
    ''' setters below.
    ''' </summary>
    Friend Property OldSerialNumber() As String
        Get
            OldSerialNumber = mstrOldSerialNumber
        End Get
        Set(ByVal vData As String)
            mstrOldSerialNumber = vData
        End Set
    End Property

    Friend Property OldProductID() As Integer
        Get
            OldProductID = mlngOldProductID
        End Get
        Set(ByVal vData As Integer)
            mlngOldProductID = vData
        End Set
    End Property

    Friend Property OldOrderID() As Integer
        Get
            OldOrderID = mlngOldOrderID
        End Get
        Set(ByVal vData As Integer)
            mlngOldOrderID = vData
        End Set
    End Property

    Public Property SerialNumber() As String
        Get
            SerialNumber = mstrSerialNumber
        End Get
        Set(ByVal vData As String)
            mstrSerialNumber = vData
            mblnfSerialNumber__ = True
            ' Any assignment marks the object dirty, even when the value is unchanged.
            Me.IsDirty = True
        End Set
    End Property

    Public Property ProductID() As Integer
        Get
            ProductID = mlngProductID
        End Get
        Set(ByVal vData As Integer)
            mlngProductID = vData
            mblnfProductID__ = True
            Me.IsDirty = True
        End Set
    End Property

    Public Property OrderID() As Integer
        Get
            OrderID = mlngOrderID
        End Get
        Set(ByVal vData As Integer)
            mlngOrderID = vData
            mblnfOrderID__ = True
            Me.IsDirty = True
        End Set
    End Property

End Class
End Namespace
