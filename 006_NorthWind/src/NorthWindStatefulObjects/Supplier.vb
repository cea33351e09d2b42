' Holds one Suppliers row as a NorthWindStatefulObjects.Supplier built and saved by SupplierReq.
' Each text column has a value field and a Boolean flag. A property setter stores the value, sets
' that flag and raises IsDirty on CXStatefulBase, so a change is recorded even when the new value
' equals the old one. SupplierID has no public setter and does not mark the object dirty.
Imports System.Data.SqlClient
Imports VelreLor.Common.BusinessObject.BaseClass

Namespace NorthWindStatefulObjects
Public Class Supplier
    Inherits CXStatefulBase

	''' <summary>
	''' Each value field is paired with an mblnf flag that starts False and turns True on the first
	''' assignment. This lets an assigned Nothing be told apart from a value that was never set.
	''' </summary>
	Private mstrAddress As String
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
	Private mstrFax As String
	Private mblnfFax__ As Boolean = False
	Private mstrHomePage As String
	Private mblnfHomePage__ As Boolean = False
	Private mstrPhone As String
	Private mblnfPhone__ As Boolean = False
	Private mstrPostalCode As String
	Private mblnfPostalCode__ As Boolean = False
	Private mstrRegion As String
	Private mblnfRegion__ As Boolean = False
	Private mlngSupplierID As Integer
	Private mblnfSupplierID__ As Boolean = False
	''' <summary>
	''' A separate slot for a SupplierID value, reachable only through the Friend OldSupplierID
	''' property. Nothing in this class writes it.
	''' </summary>
	Private mlngOldSupplierID As Integer

	Friend Property OldSupplierID() As Integer
		Get
			Return mlngOldSupplierID
		End Get
		Set(ByVal Value As Integer)
			mlngOldSupplierID = Value
		End Set
	End Property
    Public Property Address() As String
        Get
            Return mstrAddress
        End Get
        Set(ByVal Value As String)
			mstrAddress = Value
			mblnfAddress__ = True
			' Sets the object-wide dirty mark on CXStatefulBase. Every public setter does the
			' same, so any single assignment marks the whole Supplier as changed.
			Me.IsDirty = True
        End Set
    End Property
    Public Property City() As String
        Get
            Return mstrCity
        End Get
        Set(ByVal Value As String)
			mstrCity = Value
			mblnfCity__ = True
			Me.IsDirty = True
        End Set
    End Property
    Public Property CompanyName() As String
        Get
            Return mstrCompanyName
        End Get
        Set(ByVal Value As String)
			mstrCompanyName = Value
			mblnfCompanyName__ = True
			Me.IsDirty = True
        End Set
    End Property
    Public Property ContactName() As String
        Get
            Return mstrContactName
        End Get
        Set(ByVal Value As String)
			mstrContactName = Value
			mblnfContactName__ = True
			Me.IsDirty = True
        End Set
    End Property
    Public Property ContactTitle() As String
        Get
            Return mstrContactTitle
        End Get
        Set(ByVal Value As String)
			mstrContactTitle = Value
			mblnfContactTitle__ = True
			Me.IsDirty = True
        End Set
    End Property
    Public Property Country() As String
        Get
            Return mstrCountry
        End Get
        Set(ByVal Value As String)
			mstrCountry = Value
			mblnfCountry__ = True
			Me.IsDirty = True
        End Set
    End Property
    Public Property Fax() As String
        Get
            Return mstrFax
        End Get
        Set(ByVal Value As String)
			mstrFax = Value
			mblnfFax__ = True
			Me.IsDirty = True
        End Set
    End Property
    Public Property HomePage() As String
        Get
            Return mstrHomePage
        End Get
        Set(ByVal Value As String)
			mstrHomePage = Value
			mblnfHomePage__ = True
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
    Public Property PostalCode() As String
        Get
            Return mstrPostalCode
        End Get
        Set(ByVal Value As String)
			mstrPostalCode = Value
			mblnfPostalCode__ = True
			Me.IsDirty = True
        End Set
    End Property
    Public Property Region() As String
        Get
            Return mstrRegion
        End Get
        Set(ByVal Value As String)
			mstrRegion = Value
			mblnfRegion__ = True
			Me.IsDirty = True
        End Set
    End Property
    ''' <summary>
    ''' No public setter, matching the key attribute (auto-numbered, non-updatable). Only loading
    ''' sets mlngSupplierID, through the Friend setter.
    ''' </summary>
    Public Property SupplierID() As Integer
        Get
            Return mlngSupplierID
        End Get
        Friend Set(ByVal Value As Integer)
            ' Unlike the other setters, this raises no flag and does not touch IsDirty, so loading
            ' a key leaves the object clean.
            mlngSupplierID = Value
        End Set
    End Property
End Class
End Namespace
