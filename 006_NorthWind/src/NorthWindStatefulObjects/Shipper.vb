Imports System.Data.SqlClient
Imports VelreLor.Common.BusinessObject.BaseClass

Namespace NorthWindStatefulObjects
''' <summary>
''' One Shippers row. Setters raise the field flag and IsDirty on every assignment. ShipperID has no
''' public setter, matching its auto-numbered, non-updatable key attribute.
''' </summary>
Public Class Shipper
    Inherits CXStatefulBase

	Private mstrCompanyName As String
	''' <summary>
	''' Starts False and, within this class, only the CompanyName setter sets it to True; nothing
	''' here sets it back to False.
	''' </summary>
	Private mblnfCompanyName__ As Boolean = False
	Private mstrPhone As String
	Private mblnfPhone__ As Boolean = False
	Private mlngShipperID As Integer
	Private mblnfShipperID__ As Boolean = False
	''' <summary>
	''' Holds a second key value kept apart from mlngShipperID; setting either one never changes the
	''' other.
	''' </summary>
	Private mlngOldShipperID As Integer

	Friend Property OldShipperID() As Integer
		Get
			Return mlngOldShipperID
		End Get
		Set(ByVal Value As Integer)
			mlngOldShipperID = Value
		End Set
	End Property
    Public Property CompanyName() As String
        Get
            Return mstrCompanyName
        End Get
        Set(ByVal Value As String)
			' The value is stored with no comparison or checks, so Nothing or an empty string is
			' kept as given.
			mstrCompanyName = Value
			mblnfCompanyName__ = True
			Me.IsDirty = True
        End Set
    End Property
    Public Property Phone() As String
        Get
            Return mstrPhone
        End Get
        Set(ByVal Value As String)
			mstrPhone = Value
			mblnfPhone__ = True
			Me.IsDirty = True
        End Set
    End Property
    Public Property ShipperID() As Integer
        Get
            Return mlngShipperID
        End Get
        Friend Set(ByVal Value As Integer)
            mlngShipperID = Value
        End Set
    End Property
End Class
End Namespace
