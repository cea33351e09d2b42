Namespace BaseClass
''' <summary>
''' Base for objects that track new, changed and deleted state. A new instance starts as new, not
''' dirty and not deleted.
''' </summary>
Public MustInherit Class CXStatefulBase
	Public Event Dirty(ByVal Value As Boolean)
    Private mblnIsDirty As Boolean = False
    Private mblnIsDeleted As Boolean = False
    Private mblnIsNew As Boolean = False

    Public Sub New()
        mblnIsNew = True
        mblnIsDirty = False
        mblnIsDeleted = False
    End Sub

    'IsDirty is a simple flag set by the 
    Public Property IsDirty() As Boolean
        Get
            Return mblnIsDirty
        End Get
        Set(ByVal Value As Boolean)
            ' Dirty is raised on every set, even when the value does not change.
            mblnIsDirty = Value
            RaiseEvent Dirty(mblnIsDirty)
        End Set
    End Property

    Public Property IsDeleted() As Boolean
        Get
            Return mblnIsDeleted
        End Get
        Set(ByVal Value As Boolean)
            'This sub keeps track of weather or not this has
            'been marked for deletion.
            mblnIsDeleted = Value
            ' Marking for deletion also marks the object dirty and raises Dirty. Clearing the flag
            ' leaves IsDirty as it is.
            If Value Then IsDirty = True
        End Set
    End Property

    Public Property IsNew() As Boolean
        Get
            Return mblnIsNew
        End Get
        Set(ByVal Value As Boolean)
            mblnIsNew = Value
        End Set
    End Property

End Class
End Namespace
