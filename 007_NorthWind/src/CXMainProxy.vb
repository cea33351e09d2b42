Imports System.IO
Imports System.Configuration
Imports VelreLor.Common.UserInterface
Imports NorthWind.NorthWindQueryObjects

''' <summary>
''' The site's application object, kept by every page in Cache("MainProxy") and built from the
''' page's physical folder. As in the Windows program, the database (nwind.mdb) and the layout
''' folder ("ui") are looked for in the subfolders of that folder and of each parent up to the
''' root, and the nearest level wins. Captions come from the Windows program's string table,
''' which is built into this assembly as well.
''' </summary>
Public Class CXMainProxy
    Implements IMainProxy

    Private mStringResMgr As New Resources.ResourceManager("NorthWindUI.StringTable", GetType(CXMainProxy).Module.Assembly)
    Private mstrSitePath As String
    Private mstrConnectString As String
    Private mobjLayout As CXLayoutFile
    Private mobjLookupObject As Lookup

    Public Sub New(ByVal strSitePath As String)
        mstrSitePath = strSitePath
        mstrConnectString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GetDBPath()
        mobjLookupObject = New Lookup(mstrConnectString)
        mobjLayout = New CXLayoutFile
        mobjLayout.LoadLayout(Path.Combine(GetXMLDirectory(), ApplicationName & ".xml"))
    End Sub

    ''' <summary>
    ''' Returns the full path of nwind.mdb, or an empty string when no level has it.
    ''' </summary>
    Private Function GetDBPath() As String
        Dim objDirInfo As DirectoryInfo
        Dim tmpdir As DirectoryInfo

        tmpdir = New DirectoryInfo(mstrSitePath)
        Do Until tmpdir Is Nothing
            For Each objDirInfo In tmpdir.GetDirectories
                If File.Exists(Path.Combine(objDirInfo.FullName, "nwind.mdb")) Then
                    Return Path.Combine(objDirInfo.FullName, "nwind.mdb")
                End If
            Next
            tmpdir = tmpdir.Parent
        Loop
        Return ""
    End Function

    Private Function GetXMLDirectory() As String
        Dim tmpdir As DirectoryInfo
        Dim objDirInfo As DirectoryInfo

        tmpdir = New DirectoryInfo(mstrSitePath)
        Do Until tmpdir Is Nothing
            For Each objDirInfo In tmpdir.GetDirectories
                If LCase(objDirInfo.Name) = "ui" Then
                    Return objDirInfo.FullName
                End If
            Next
            tmpdir = tmpdir.Parent
        Loop
        Return ""
    End Function

    ''' <summary>
    ''' For example, "Order" gives a new NorthWind.NorthWindQueryObjects.OrderReq. An unknown name
    ''' gives Nothing.
    ''' </summary>
    Public Function CreateObjectEx(ByVal ObjectName As String) As Object Implements IMainProxy.CreateObjectEx
        Dim objSharedDBFunctionsAssembly As System.Reflection.Assembly

        objSharedDBFunctionsAssembly = GetType(NorthWind.CXSharedDBFunctions).Module.Assembly
        Return objSharedDBFunctionsAssembly.CreateInstance(Me.ApplicationName + "." + Me.ApplicationName + "QueryObjects." + ObjectName + "Req")
    End Function

    Public Function GetLookup() As Object Implements IMainProxy.GetLookup
        Return mobjLookupObject
    End Function

    Public Function GetLayout() As Object Implements IMainProxy.GetLayout
        Return mobjLayout
    End Function

    Public ReadOnly Property ConnectString() As String Implements IMainProxy.ConnectString
        Get
            Return mstrConnectString
        End Get
    End Property

    Public ReadOnly Property ApplicationName() As String Implements IMainProxy.ApplicationName
        Get
            Return "NorthWind"
        End Get
    End Property

    Public Function LoadResString(ByVal resName As String) As String Implements IMainProxy.LoadResString
        LoadResString = mStringResMgr.GetObject(resName)
    End Function

    ''' <summary>
    ''' Reads a key of the appSettings section of the site's web.config; a missing key gives Nothing.
    ''' </summary>
    Public Function GetAppSettings(ByVal KeyName As String) As String Implements IMainProxy.GetAppSettings
        Return ConfigurationManager.AppSettings(KeyName)
    End Function

End Class
