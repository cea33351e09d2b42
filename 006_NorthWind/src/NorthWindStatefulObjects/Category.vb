' Holds one Categories row as a stateful object. Each public setter of an editable value stores
' it, sets that field's own flag and marks the object dirty through CXStatefulBase. CategoryID and
' OldCategoryID can be set only from inside the assembly, and setting them sets no flags. Product
' carries the child Product objects that CategoryReq.DBRowsToObject attaches, and
' CategoryReq.Save(Category) writes them only when ProductIsLoaded is True.
Option Explicit On 

Imports System
Imports VelreLor.Common.BusinessObject.BaseClass
Namespace NorthWindStatefulObjects
Public Class Category
    Inherits CXStatefulBase

    ''' <summary>
    ''' Each value field is paired with a flag that its public setter turns on, which records which
    ''' fields have been assigned.
    ''' </summary>
    Private mlngCategoryID As Integer
    Private mblnfCategoryID__ As Boolean = False
    Private mstrDescription As String
    Private mblnfDescription__ As Boolean = False
    Private mstrCategoryName As String
    Private mblnfCategoryName__ As Boolean = False
    Private mvarPicture_ As Object
    Private mblnfPicture___ As Boolean = False

    Private mlngOldCategoryID As Integer
    Friend Property OldCategoryID() As Integer
        Get
            OldCategoryID = mlngOldCategoryID
        End Get
        Set(ByVal Value As Integer)
            mlngOldCategoryID = Value
        End Set
    End Property

    Public Property CategoryID() As Integer
        Get
            CategoryID = mlngCategoryID
        End Get
        Friend Set(ByVal Value As Integer)
            mlngCategoryID = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = mstrDescription
        End Get
        Set(ByVal Value As String)
            mstrDescription = Value
            mblnfDescription__ = True
            MyBase.IsDirty = True
        End Set
    End Property

    Public Property CategoryName() As String
        Get
            CategoryName = mstrCategoryName
        End Get
        Set(ByVal Value As String)
            mstrCategoryName = Value
            mblnfCategoryName__ = True
            MyBase.IsDirty = True
        End Set
    End Property

    ''' <summary>
    ''' Typed as Object and filled from the Picture column through the PropertyName given in
    ''' CategoryReq's attribute.
    ''' </summary>
    Public Property Picture_() As Object
        Get
            Picture_ = mvarPicture_
        End Get
        Set(ByVal Value As Object)
            mvarPicture_ = Value
            mblnfPicture___ = True
            MyBase.IsDirty = True
        End Set
    End Property

    Private mcolProduct As ArrayList
    ''' <summary>
    ''' Assigning Product does not mark the object dirty and does not change ProductIsLoaded.
    ''' </summary>
    Public Property Product() As ArrayList
        Get
            Product = mcolProduct
        End Get
        Set(ByVal Value As ArrayList)
            mcolProduct = Value
        End Set
    End Property
    Private mblnProductIsLoaded As Boolean
    Public ReadOnly Property ProductIsLoaded() As Boolean
        Get
            ProductIsLoaded = mblnProductIsLoaded
        End Get
    End Property

End Class
End Namespace
