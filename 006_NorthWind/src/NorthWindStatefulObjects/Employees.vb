' Holds one employee record on top of CXStatefulBase, following the same pattern as Customer. Each
' public setter stores its value, raises that field's private flag and sets IsDirty. EmployeeID is
' the exception: it can be assigned only from within the assembly, and assigning it changes
' nothing but its value. Dates and the photo are kept as Object, so they can hold whatever the
' data source supplies, with no type check on assignment.
Imports VelreLor.Common.BusinessObject.BaseClass

Namespace NorthWindStatefulObjects
Public Class Employees
    Inherits CXStatefulBase

    '----- Private Members
    Private mlngEmployeeID As Integer
    ''' <summary>
    ''' Flags start False, and nothing in this class clears one once a setter has raised it.
    ''' </summary>
    Private mblnfEmployeeID__ As Boolean = False
    Private mstrLastName As String
    Private mblnfLastName__ As Boolean = False
    Private mstrFirstName As String
    Private mblnfFirstName__ As Boolean = False
    Private mstrTitle As String
    Private mblnfTitle__ As Boolean = False
    Private mstrTitleOfCourtesy As String
    Private mblnfTitleOfCourtesy__ As Boolean = False
    ''' <summary>
    ''' Typed Object rather than Date, so a value such as DBNull.Value or Nothing can be stored;
    ''' callers must check the type before treating it as a date.
    ''' </summary>
    Private mvntBirthDate As Object
    Private mblnfBirthDate__ As Boolean = False
    Private mvntHireDate As Object
    Private mblnfHireDate__ As Boolean = False
    Private mstrAddress As String
    Private mblnfAddress__ As Boolean = False
    Private mstrCity As String
    Private mblnfCity__ As Boolean = False
    Private mstrRegion As String
    Private mblnfRegion__ As Boolean = False
    Private mstrPostalCode As String
    Private mblnfPostalCode__ As Boolean = False
    Private mstrCountry As String
    Private mblnfCountry__ As Boolean = False
    Private mstrHomePhone As String
    Private mblnfHomePhone__ As Boolean = False
    Private mstrExtension As String
    Private mblnfExtension__ As Boolean = False
    ''' <summary>
    ''' Typed Object, so any value, including DBNull.Value, is stored as given without conversion.
    ''' </summary>
    Private mvarPhoto As Object
    Private mblnfPhoto__ As Boolean = False
    Private mstrNotes As String
    Private mblnfNotes__ As Boolean = False
    ''' <summary>
    ''' An Integer, so it cannot hold Nothing for "no manager"; when never set it reads 0, the same
    ''' as an explicit 0.
    ''' </summary>
    Private mlngReportsTo As Integer
    Private mblnfReportsTo__ As Boolean = False

    '----- Internal Members
    Private mlngOldEmployeeID As Integer

    ''' <summary>
    ''' Separate from EmployeeID and not updated when EmployeeID is set. It starts at 0 like every
    ''' Integer field, and assigning it sets no flag and no IsDirty.
    ''' </summary>
    Friend Property OldEmployeeID() As Integer
        Get
            OldEmployeeID = mlngOldEmployeeID
        End Get
        Set(ByVal Value As Integer)
            mlngOldEmployeeID = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter is Friend, for loading, so callers cannot change the ID through this class.
    ''' </summary>
    Public Property EmployeeID() As Integer
        Get
            EmployeeID = mlngEmployeeID
        End Get
        Friend Set(ByVal Value As Integer)
            ' Unlike the other setters, this one leaves IsDirty as it was, so assigning the ID
            ' during a load does not mark the record as changed.
            mlngEmployeeID = Value
        End Set
    End Property
    ''' <summary>
    ''' Setters run the same three steps for every value, including Nothing or an empty string, so
    ''' IsDirty becomes True even if the value did not change.
    ''' </summary>
    Public Property LastName() As String
        Get
            LastName = mstrLastName
        End Get
        Set(ByVal Value As String)
            mstrLastName = Value
            mblnfLastName__ = True
            IsDirty = True
        End Set
    End Property
    Public Property FirstName() As String
        Get
            FirstName = mstrFirstName
        End Get
        Set(ByVal Value As String)
            mstrFirstName = Value
            mblnfFirstName__ = True
            IsDirty = True
        End Set
    End Property
    Public Property Title() As String
        Get
            Title = mstrTitle
        End Get
        Set(ByVal Value As String)
            mstrTitle = Value
            mblnfTitle__ = True
            IsDirty = True
        End Set
    End Property
    Public Property TitleOfCourtesy() As String
        Get
            TitleOfCourtesy = mstrTitleOfCourtesy
        End Get
        Set(ByVal Value As String)
            mstrTitleOfCourtesy = Value
            mblnfTitleOfCourtesy__ = True
            IsDirty = True
        End Set
    End Property
    ''' <summary>
    ''' Assignment replaces the stored object by reference without validation, and the getter
    ''' returns it exactly as stored.
    ''' </summary>
    Public Property BirthDate() As Object
        Get
            BirthDate = mvntBirthDate
        End Get
        Set(ByVal Value As Object)
            mvntBirthDate = Value
            mblnfBirthDate__ = True
            IsDirty = True
        End Set
    End Property
    Public Property HireDate() As Object
        Get
            HireDate = mvntHireDate
        End Get
        Set(ByVal Value As Object)
            mvntHireDate = Value
            mblnfHireDate__ = True
            IsDirty = True
        End Set
    End Property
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
    Public Property HomePhone() As String
        Get
            HomePhone = mstrHomePhone
        End Get
        Set(ByVal Value As String)
            mstrHomePhone = Value
            mblnfHomePhone__ = True
            IsDirty = True
        End Set
    End Property
    Public Property Extension() As String
        Get
            Extension = mstrExtension
        End Get
        Set(ByVal Value As String)
            mstrExtension = Value
            mblnfExtension__ = True
            IsDirty = True
        End Set
    End Property
    Public Property Photo() As Object
        Get
            Photo = mvarPhoto
        End Get
        Set(ByVal Value As Object)
            mvarPhoto = Value
            mblnfPhoto__ = True
            IsDirty = True
        End Set
    End Property
    Public Property Notes() As String
        Get
            Notes = mstrNotes
        End Get
        Set(ByVal Value As String)
            mstrNotes = Value
            mblnfNotes__ = True
            IsDirty = True
        End Set
    End Property
    Public Property ReportsTo() As Integer
        Get
            ReportsTo = mlngReportsTo
        End Get
        Set(ByVal Value As Integer)
            mlngReportsTo = Value
            mblnfReportsTo__ = True
            IsDirty = True
        End Set
    End Property
    ''' <summary>
    ''' Read-only, with no setter, backing field or flag, so it never affects IsDirty.
    ''' </summary>
    Public ReadOnly Property Age() As Object
        Get

        End Get
    End Property
End Class
End Namespace
