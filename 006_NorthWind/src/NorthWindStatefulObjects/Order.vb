' Holds one order's values in memory, with change tracking inherited from CXStatefulBase. Each
' writable property stores its value, sets its own mblnf…__ flag and sets IsDirty, so the flags
' record which fields were assigned after construction. FirstName, LastName and ShipperName have
' no setters here and only feed the IncludeLookup strings. OrderDetail holds the order's lines as
' an untyped list.
Option Strict Off
Option Explicit On 

Namespace NorthWindStatefulObjects
Public Class Order
	Inherits VelreLor.Common.BusinessObject.BaseClass.CXStatefulBase

	''' <summary>
	''' Every settable field is paired with an mblnf…__ flag that becomes True once its setter runs.
	''' FirstName, LastName and ShipperName have no flag.
	''' </summary>
	Private mlngEmployeeID As Integer
	Private mblnfEmployeeID__ As Boolean
	Private mstrFirstName As String
	Private mstrLastName As String
	Private mvntOrderDate As Object
	Private mblnfOrderDate__ As Boolean
	Private mvntRequiredDate As Object
	Private mblnfRequiredDate__ As Boolean
	Private mstrShipCity As String
	Private mblnfShipCity__ As Boolean
	Private mstrShipName As String
	Private mblnfShipName__ As Boolean
	Private mlngShipVia As Integer
	Private mblnfShipVia__ As Boolean
	Private mstrShipperName As String
	Private mstrShipRegion As String
	Private mblnfShipRegion__ As Boolean
	Private mlngOrderID As Integer
	Private mblnfOrderID__ As Boolean
	Private mstrCustomerID As String
	Private mblnfCustomerID__ As Boolean
	Private mvntShippedDate As Object
	Private mblnfShippedDate__ As Boolean
	Private mcurFreight As Decimal
	Private mblnfFreight__ As Boolean
	Private mstrShipPostalCode As String
	Private mblnfShipPostalCode__ As Boolean
	Private mstrShipCountry As String
	Private mblnfShipCountry__ As Boolean
	Private mstrShipAddress As String
	Private mblnfShipAddress__ As Boolean
	''' <summary>
	''' Kept apart from mlngOrderID. No setter in this class copies OrderID into it, so it changes
	''' only through the Friend OldOrderID property.
	''' </summary>
	Private mlngOldOrderID As Integer

	Private mcolOrderDetail As System.Collections.ArrayList
	Private mblnOrderDetailIsLoaded As Boolean

	Friend Property OldOrderID() As Integer
		Get
			OldOrderID = mlngOldOrderID
		End Get
		Set(ByVal value As Integer)
			mlngOldOrderID = value
		End Set
	End Property

	''' <summary>
	''' Every assignment flag starts False, so a new order shows no assigned fields until a setter
	''' runs.
	''' </summary>
	Public Sub New()
		mblnfEmployeeID__ = False
		mblnfOrderDate__ = False
		mblnfRequiredDate__ = False
		mblnfShipCity__ = False
		mblnfShipName__ = False
		mblnfShipVia__ = False
		mblnfShipRegion__ = False
		mblnfOrderID__ = False
		mblnfCustomerID__ = False
		mblnfShippedDate__ = False
		mblnfFreight__ = False
		mblnfShipPostalCode__ = False
		mblnfShipCountry__ = False
		mblnfShipAddress__ = False
	End Sub

	''' <summary>
	''' Setters don't compare with the old value: assigning the same EmployeeID again still sets the
	''' flag and IsDirty.
	''' </summary>
	Public Property EmployeeID() As Integer
		Get
			EmployeeID = mlngEmployeeID
		End Get
		Set(ByVal Value As Integer)
			mlngEmployeeID = Value
			mblnfEmployeeID__ = True
			Me.IsDirty = True
		End Set
	End Property

	''' <summary>
	''' Joins the ID, first name and last name with tab characters, for example 7, a tab, the first
	''' name, a tab, then the last name. A name that is Nothing becomes an empty part.
	''' </summary>
	Public Property EmployeeIDIncludeLookup() As String
		Get
			EmployeeIDIncludeLookup = CStr(mlngEmployeeID) & ControlChars.Tab & FirstName & ControlChars.Tab & LastName
		End Get
		Set(ByVal value As String)
			Dim params() As String = Split(value, ControlChars.Tab)
		End Set
	End Property

	''' <summary>
	''' FirstName and LastName have no setter in this class; EmployeeIDIncludeLookup reads them.
	''' </summary>
	Public ReadOnly Property FirstName() As String
		Get
			FirstName = mstrFirstName
		End Get
	End Property

	Public ReadOnly Property LastName() As String
		Get
			LastName = mstrLastName
		End Get
	End Property

	''' <summary>
	''' Typed Object, so it holds a Date, DBNull or Nothing exactly as given, with no conversion
	''' here.
	''' </summary>
	Public Property OrderDate() As Object
		Get
			OrderDate = mvntOrderDate
		End Get
		Set(ByVal Value As Object)
			mvntOrderDate = Value
			mblnfOrderDate__ = True
			Me.IsDirty = True
		End Set
	End Property

	Public Property RequiredDate() As Object
		Get
			RequiredDate = mvntRequiredDate
		End Get
		Set(ByVal Value As Object)
			mvntRequiredDate = Value
			mblnfRequiredDate__ = True
			Me.IsDirty = True
		End Set
	End Property

	Public Property ShipCity() As String
		Get
			ShipCity = mstrShipCity
		End Get
		Set(ByVal Value As String)
			mstrShipCity = Value
			mblnfShipCity__ = True
			Me.IsDirty = True
		End Set
	End Property

	Public Property ShipName() As String
		Get
			ShipName = mstrShipName
		End Get
		Set(ByVal Value As String)
			mstrShipName = Value
			mblnfShipName__ = True
			Me.IsDirty = True
		End Set
	End Property

	Public Property ShipVia() As Integer
		Get
			ShipVia = mlngShipVia
		End Get
		Set(ByVal Value As Integer)
			mlngShipVia = Value
			mblnfShipVia__ = True
			Me.IsDirty = True
		End Set
	End Property

	''' <summary>
	''' Tab-joined shipper ID and name, for example 3, a tab, then the shipper name.
	''' </summary>
	Public Property ShipViaIncludeLookup() As String
		Get
			ShipViaIncludeLookup = CStr(mlngShipVia) & ControlChars.Tab & ShipperName
		End Get
		Set(ByVal value As String)
			Dim params() As String = Split(value, ControlChars.Tab)
		End Set
	End Property

	Public ReadOnly Property ShipperName() As String
		Get
			ShipperName = mstrShipperName
		End Get
	End Property

	''' <summary>
	''' Only loading assigns it (Friend setter), so ShipRegion cannot be assigned or marked dirty
	''' through this class, unlike the other ship fields.
	''' </summary>
	Public Property ShipRegion() As String
		Get
			ShipRegion = mstrShipRegion
		End Get
		Friend Set(ByVal Value As String)
			mstrShipRegion = Value
		End Set
	End Property

	''' <summary>
	''' Only loading sets it (Friend setter), so OrderID can't be changed through this object and
	''' never sets IsDirty.
	''' </summary>
	Public Property OrderID() As Integer
		Get
			OrderID = mlngOrderID
		End Get
		Friend Set(ByVal Value As Integer)
			mlngOrderID = Value
		End Set
	End Property

	Public Property CustomerID() As String
		Get
			CustomerID = mstrCustomerID
		End Get
		Set(ByVal Value As String)
			mstrCustomerID = Value
			mblnfCustomerID__ = True
			Me.IsDirty = True
		End Set
	End Property

	Public Property ShippedDate() As Object
		Get
			ShippedDate = mvntShippedDate
		End Get
		Set(ByVal Value As Object)
			mvntShippedDate = Value
			mblnfShippedDate__ = True
			Me.IsDirty = True
		End Set
	End Property

	Public Property Freight() As Decimal
		Get
			Freight = mcurFreight
		End Get
		Set(ByVal Value As Decimal)
			mcurFreight = Value
			mblnfFreight__ = True
			Me.IsDirty = True
		End Set
	End Property

	Public Property ShipPostalCode() As String
		Get
			ShipPostalCode = mstrShipPostalCode
		End Get
		Set(ByVal Value As String)
			mstrShipPostalCode = Value
			mblnfShipPostalCode__ = True
			Me.IsDirty = True
		End Set
	End Property

	Public Property ShipCountry() As String
		Get
			ShipCountry = mstrShipCountry
		End Get
		Set(ByVal Value As String)
			mstrShipCountry = Value
			mblnfShipCountry__ = True
			Me.IsDirty = True
		End Set
	End Property

	Public Property ShipAddress() As String
		Get
			ShipAddress = mstrShipAddress
		End Get
		Set(ByVal Value As String)
			mstrShipAddress = Value
			mblnfShipAddress__ = True
			Me.IsDirty = True
		End Set
	End Property

	''' <summary>
	''' Replaces the whole list reference without touching IsDirty or the loaded flag.
	''' </summary>
	Public Property OrderDetail() As System.Collections.ArrayList
		Get
			OrderDetail = mcolOrderDetail
		End Get
		Set(ByVal Value As System.Collections.ArrayList)
			mcolOrderDetail = Value
		End Set
	End Property

	Public ReadOnly Property OrderDetailIsLoaded() As Boolean
		Get
			OrderDetailIsLoaded = mblnOrderDetailIsLoaded
		End Get
	End Property

End Class
End Namespace
