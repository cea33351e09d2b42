Imports VelreLor.Common.UserInterface
Imports VelreLor.Common.BusinessObject.CXAttribute

' The shipped layout ui/NorthWind.xml, loaded as both programs load it, against 008's resources
' and 006's request classes.
Public Class LayoutTests

    ''' <summary>A path in the repository, found upwards from the test assembly's folder by its ui folder.</summary>
    Friend Shared Function RepoPath(ByVal ParamArray strParts() As String) As String
        ' Starts in the test assembly's output folder and climbs one parent per pass until a
        ' folder holding ui is found; the trailing "/" is trimmed first, because GetDirectoryName
        ' would otherwise only drop the separator, e.g. ".../tests/bin/Debug/" becomes
        ' ".../tests/bin".
        Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.Directory.Exists(IO.Path.Combine(strDir, "ui"))
            strDir = IO.Path.GetDirectoryName(strDir.TrimEnd("/"c))
        Loop
        ' With no parts the inner Combine gives an empty string and the outer one returns the
        ' repository folder itself, as SiteFixture uses it.
        Return IO.Path.Combine(strDir, IO.Path.Combine(strParts))
    End Function

    Private Shared Function Layout() As CXLayoutFile
        Layout = New CXLayoutFile
        Layout.LoadLayout(RepoPath("ui", "NorthWind.xml"))
    End Function

    ''' <summary>
    ''' Only the keys are collected; UseResXDataNodes makes the reader return data nodes, so values
    ''' are not turned into their types while listing names.
    ''' </summary>
    Private Shared Function ResxNames(ByVal strName As String) As ArrayList
        ResxNames = New ArrayList
        Using objReader As New Resources.ResXResourceReader(RepoPath("008_NorthWindUI", "src", strName & ".resx"))
            objReader.UseResXDataNodes = True
            For Each objEntry As DictionaryEntry In objReader
                ResxNames.Add(objEntry.Key)
            Next
        End Using
    End Function

    <Fact>
    Public Sub EveryResourceTheLayoutNamesIsIn008()
        Dim objLayout As CXLayoutFile = Layout()
        Dim colStrings As ArrayList = ResxNames("StringTable")
        Dim colBmps As ArrayList = ResxNames("BmpImages")
        Dim colIcons As ArrayList = ResxNames("IconImages")
        Dim colMissing As New ArrayList
        ' Need records each name missing from the given list instead of asserting at once, so one
        ' failure reports every gap.
        Dim Need = Sub(ByVal colIn As ArrayList, ByVal strName As String)
                       If Not colIn.Contains(strName) Then colMissing.Add(strName)
                   End Sub

        Need(colStrings, objLayout.ProgramTitle)
        Need(colStrings, "ID_msg_RecordChanged")
        Need(colIcons, objLayout.ProgramIcon)
        Need(colIcons, "ID_Menu")
        For Each objEntry As DictionaryEntry In objLayout.CXObjectLays
            With CType(objEntry.Value, CXObjectLay)
                Need(colStrings, .Caption)
                Need(colStrings, .ColCaption)
                Need(colStrings, .Category)
                ' Each object's FormatName picks a format style, and that style's bitmap and icon
                ' names must exist in the resources too.
                Need(colBmps, CType(objLayout.FormatStyles(.FormatName), CXFormatStyle).BMPIcon)
                Need(colIcons, CType(objLayout.FormatStyles(.FormatName), CXFormatStyle).Icon)
                For Each objColumn As DictionaryEntry In .Columns
                    Need(colStrings, CType(objColumn.Value, CXField).FieldCaption)
                Next
            End With
        Next
        For Each objEntry As DictionaryEntry In objLayout.TButtons
            With CType(objEntry.Value, CXTButton)
                ' Separator buttons are skipped, as they carry no tooltip or images.
                If .Style <> CXButtonStyle.cxSeparator Then
                    Need(colStrings, .ToolTip)
                    Need(colBmps, .BMPIcon)
                    Need(colIcons, .Icon)
                End If
            End With
        Next

        ' The count also shows that the loops above ran over all ten objects and not an empty
        ' layout.
        Assert.Equal(10, objLayout.CXObjectLays.Count)
        Assert.Empty(colMissing)
    End Sub

    <Fact>
    Public Sub ObjectsNameTheirRequestColumnsLookupsAndParents()
        Dim objLayout As CXLayoutFile = Layout()
        Dim colMissing As New ArrayList

        For Each objEntry As DictionaryEntry In objLayout.CXObjectLays
            Dim objLay As CXObjectLay = CType(objEntry.Value, CXObjectLay)
            ' The request class is found by convention: object name plus "Req" in the
            ' NorthWindQueryObjects namespace of the assembly holding CXSharedDBFunctions.
            Dim objReq As Object = GetType(NorthWind.CXSharedDBFunctions).Assembly.CreateInstance("NorthWind.NorthWindQueryObjects." & objLay.Name & "Req")
            Dim colDBNames As New ArrayList
            ' False means only attributes declared on the request class itself count; their
            ' DBFieldName values are the columns the layout may name.
            For Each objAttr As CXDBInfoAttribute In objReq.GetType.GetCustomAttributes(GetType(CXDBInfoAttribute), False)
                colDBNames.Add(objAttr.DBFieldName)
            Next
            For Each objColumn As DictionaryEntry In objLay.Columns
                With CType(objColumn.Value, CXField)
                    If Not colDBNames.Contains(.dbName) Then colMissing.Add(objLay.Name & "." & .dbName)
                    ' A non-empty domain name must match a method of Lookup; columns with an empty
                    ' name have no lookup and are skipped.
                    If .FieldDomainName <> "" AndAlso GetType(NorthWind.NorthWindQueryObjects.Lookup).GetMethod(.FieldDomainName) Is Nothing Then colMissing.Add(.FieldDomainName)
                End With
            Next
            For Each objFK As DictionaryEntry In objLay.FKFields
                ' Each foreign key's table must be an object of this same layout; a missing name
                ' gives Nothing and IsType fails.
                Assert.IsType(Of CXObjectLay)(objLayout.CXObjectLays(CType(objFK.Value, FKTable).TableName))
            Next
        Next

        Assert.Empty(colMissing)
    End Sub

End Class
