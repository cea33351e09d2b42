' Holds one color-quantity row of an order line in memory, with change tracking inherited from
' CXStatefulBase. Its fields match the columns OrderDetailColorReq maps onto it. The Color,
' OrderID, ProductID and Qty setters each record the assignment in their mblnf…__ flag and set
' IsDirty.
Option Strict Off
Option Explicit On 

Namespace NorthWindStatefulObjects
Public Class OrderDetailColor
	Inherits VelreLor.Common.BusinessObject.BaseClass.CXStatefulBase

	Private mstrColor As String
	Private mblnfColor__ As Boolean
	Private mlngOrderID As Integer
	Private mblnfOrderID__ As Boolean
	Private mlngProductID As Integer
	Private mblnfProductID__ As Boolean
	Private mlngQty As Integer
	Private mblnfQty__ As Boolean
	Private mlngLineID As Integer
	Private mblnfLineID__ As Boolean
	''' <summary>
	''' Friend copies of the three key columns, kept separate from the current values; no setter in
	''' this class updates them.
	''' </summary>
	Private mlngOldLineID As Integer
	Private mlngOldProductID As Integer
	Private mlngOldOrderID As Integer

	Public Sub New()
		mblnfColor__ = False
		mblnfOrderID__ = False
		mblnfProductID__ = False
		mblnfQty__ = False
		mblnfLineID__ = False
	End Sub
	Friend Property OldLineID() As Integer
		Get
			OldLineID = mlngOldLineID
		End Get
		Set(ByVal value As Integer)
			mlngOldLineID = value
		End Set
	End Property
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

	''' <summary>
	''' Assigning the same color again still sets the flag and IsDirty, because there is no
	''' comparison with the old value.
	''' </summary>
	Public Property Color() As String
		Get
			Color = mstrColor
		End Get
		Set(ByVal Value As String)
			mstrColor = Value
			mblnfColor__ = True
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

	Public Property Qty() As Integer
		Get
			Qty = mlngQty
		End Get
		Set(ByVal Value As Integer)
			mlngQty = Value
			mblnfQty__ = True
			Me.IsDirty = True
		End Set
	End Property

	''' <summary>
	''' Read-only outside 006 (Friend setter, for loading), matching the auto-incremental,
	''' non-updatable LineID column.
	''' </summary>
	Public Property LineID() As Integer
		Get
			LineID = mlngLineID
		End Get
		Friend Set(ByVal Value As Integer)
			mlngLineID = Value
		End Set
	End Property

End Class
End Namespace
