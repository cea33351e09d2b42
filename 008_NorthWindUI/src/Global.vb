''' <summary>
''' Holds the application's main form, set through InitializeApp and read back through MainForm.
''' </summary>
Module [Global]

    Private gMainform As frmMain

    Public ReadOnly Property MainForm() As frmMain
        Get
            Return gMainform
        End Get
    End Property

    Public Sub InitializeApp(ByVal mainForm As frmMain)

        gMainform = mainForm

    End Sub


End Module
