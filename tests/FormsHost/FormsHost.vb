''' <summary>
''' Runs one job of NorthWind.Tests.FormsTests (beside it) in a program of its own: frmMain finds its
''' layout and database from the path of the program that runs it, and the test host lies outside the
''' repository.
''' </summary>
Module FormsHost
    <STAThread()> Sub Main(ByVal args() As String)
        Reflection.Assembly.LoadFrom(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NorthWind.Tests.dll")).GetType("NorthWind.Tests.FormsTests").GetMethod("Host").Invoke(Nothing, New Object() {args(0)})
    End Sub
End Module
