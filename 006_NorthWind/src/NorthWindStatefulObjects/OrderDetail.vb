' Holds one order line in memory, with change tracking inherited from CXStatefulBase. Each
' writable key or value setter stores the value, sets its mblnf…__ flag and marks the object
' dirty. The line also carries the untyped OrderDetailSN and OrderDetailColor child lists, each
' with a loaded flag. Subtotal is computed on every read from price, discount and quantity.
Option Strict Off
Option Explicit On 

Namespace NorthWindStatefulObjects
Public Class OrderDetail
	Inherits VelreLor.Common.BusinessObject.BaseClass.CXStatefulBase

	Private msngDiscount As Single
	Private mblnfDiscount__ As Boolean
	Private mlngOrderID As Integer
	Private mblnfOrderID__ As Boolean
	Private mlngProductID As Integer
	Private mblnfProductID__ As Boolean
	Private mstrProductName As String
	Private mintQuantity As Short
	Private mblnfQuantity__ As Boolean
	Private mcurUnitPrice As Decimal
	Private mblnfUnitPrice__ As Boolean
	''' <summary>
	''' Friend-only copies of the key values, kept separate from the current OrderID and ProductID;
	''' the key setters don't update them.
	''' </summary>
	Private mlngOldProductID As Integer
	Private mlngOldOrderID As Integer

	Private mcolOrderDetailSN As System.Collections.ArrayList
	Private mblnOrderDetailSNIsLoaded As Boolean
	Private mcolOrderDetailColor As System.Collections.ArrayList
	Private mblnOrderDetailColorIsLoaded As Boolean

	Public Sub New()
		mblnfDiscount__ = False
		mblnfOrderID__ = False
		mblnfProductID__ = False
		mblnfQuantity__ = False
		mblnfUnitPrice__ = False
	End Sub

	Friend Property OldProductID() As Integer
		Get
			OldProductID = mlngOldProductID
		End Get
		Set(ByVal value As Integer)
			mlngOldProductID = value
		End Set
	End Property
	Friend Property OldOrderID() As Integer
		Get
			OldOrderID = mlngOldOrderID
		End Get
		Set(ByVal value As Integer)
			mlngOldOrderID = value
		End Set
	End Property

	Public Property Discount() As Single
		Get
			Discount = msngDiscount
		End Get
		Set(ByVal Value As Single)
			msngDiscount = Value
			mblnfDiscount__ = True
			Me.IsDirty = True
		End Set
	End Property

	Public Property OrderID() As Integer
		Get
			OrderID = mlngOrderID
		End Get
		Set(ByVal Value As Integer)
			mlngOrderID = Value
			mblnfOrderID__ = True
			Me.IsDirty = True
		End Set
	End Property

	Public Property ProductID() As Integer
		Get
			ProductID = mlngProductID
		End Get
		Set(ByVal Value As Integer)
			mlngProductID = Value
			mblnfProductID__ = True
			Me.IsDirty = True
		End Set
	End Property

	''' <summary>
	''' Tab-joined product ID and name, for example 11, a tab, then the product name.
	''' </summary>
	Public Property ProductIDIncludeLookup() As String
		Get
			ProductIDIncludeLookup = CStr(mlngProductID) & ControlChars.Tab & ProductName
		End Get
		Set(ByVal value As String)
			Dim params() As String = Split(value, ControlChars.Tab)
		End Set
	End Property

	''' <summary>
	''' Only loading sets it (Friend setter), so changing the name never marks the line dirty.
	''' </summary>
	Public Property ProductName() As String
		Get
			ProductName = mstrProductName
		End Get
		Friend Set(ByVal Value As String)
			mstrProductName = Value
		End Set
	End Property

	Public Property Quantity() As Short
		Get
			Quantity = mintQuantity
		End Get
		Set(ByVal Value As Short)
			mintQuantity = Value
			mblnfQuantity__ = True
			Me.IsDirty = True
		End Set
	End Property

	Public Property UnitPrice() As Decimal
		Get
			UnitPrice = mcurUnitPrice
		End Get
		Set(ByVal Value As Decimal)
			mcurUnitPrice = Value
			mblnfUnitPrice__ = True
			Me.IsDirty = True
		End Set
	End Property

	''' <summary>
	''' Replacing a child list swaps only the reference; it doesn't set IsDirty or the loaded flag.
	''' </summary>
	Public Property OrderDetailSN() As System.Collections.ArrayList
		Get
			OrderDetailSN = mcolOrderDetailSN
		End Get
		Set(ByVal Value As System.Collections.ArrayList)
			mcolOrderDetailSN = Value
		End Set
	End Property

	Public ReadOnly Property OrderDetailSNIsLoaded() As Boolean
		Get
			OrderDetailSNIsLoaded = mblnOrderDetailSNIsLoaded
		End Get
	End Property


	Public Property OrderDetailColor() As System.Collections.ArrayList
		Get
			OrderDetailColor = mcolOrderDetailColor
		End Get
		Set(ByVal Value As System.Collections.ArrayList)
			mcolOrderDetailColor = Value
		End Set
	End Property

	Public ReadOnly Property OrderDetailColorIsLoaded() As Boolean
		Get
			OrderDetailColorIsLoaded = mblnOrderDetailColorIsLoaded
		End Get
	End Property


	''' <summary>
	''' UnitPrice is converted to Single, so the whole product is computed in Single and returned
	''' boxed as Object. Discount is the fraction taken off. For UnitPrice 20, Discount 0.25 and
	''' Quantity 4 the result is 20 * 0.75 * 4 = 60. Single rounding can show on prices with many
	''' digits.
	''' </summary>
	Public ReadOnly Property Subtotal() As Object
		Get
			Subtotal = Convert.ToSingle(UnitPrice) * (1 - Discount) * Quantity
		End Get
	End Property

End Class
End Namespace
