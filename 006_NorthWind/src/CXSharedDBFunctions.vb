Imports VelreLor.Common.BusinessObject
Imports System.Data.OleDb
Imports System.Reflection
Imports System.Xml
Imports System.Collections
Public Class CXSharedDBFunctions

    ''' <summary>
    ''' Marks the parameter and object property that carry a key's value as it was loaded, so a
    ''' WHERE clause can still find a row whose key has since been edited.
    ''' </summary>
    Const PK_PREFIX As String = "OLD___"


    Public Shared Sub DataRowToCXObject(ByRef dr As DataRow, ByRef obj As Object, ByVal strColName As String, ByVal strPropertyName As String, ByVal blnPK As Boolean)
        Dim i
        Dim ValuesToSet(0)

        ' Null columns leave the property at Nothing, the empty value of its type.
        If dr.IsNull(strColName) Then
            ValuesToSet(0) = Nothing
        Else
            ValuesToSet(0) = dr(strColName)
        End If

        ' Friend setters count too: loading fills the keys that are read-only outside 006.
        obj.GetType.InvokeMember(strPropertyName, _
            BindingFlags.SetProperty Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance, _
            Nothing, _
            obj, _
            ValuesToSet)

        ' Loading the key into the Friend Old property as well keeps the loaded key for later update
        ' or delete commands, which read their OLD___ key parameters from that property.
        If blnPK Then
            'set the old primary key property
            obj.GetType.InvokeMember("Old" & strPropertyName, _
                BindingFlags.SetProperty Or BindingFlags.NonPublic Or BindingFlags.Instance, _
                Nothing, _
                obj, _
                ValuesToSet)
        End If
        ' A loaded object is stored and unchanged.
        CType(obj, BaseClass.CXStatefulBase).IsNew = False
        CType(obj, BaseClass.CXStatefulBase).IsDirty = False

    End Sub

    Public Shared Function DBSelectFieldSQL(ByVal attrs() As Object, ByVal lngShowedFields As Long) As String
        Dim i As Integer
        Dim attr As CXAttribute.CXDBInfoAttribute
        Dim FldSQL As New CXAttribute.CXDBFieldSQLHelper
        'show field of lngShowedFields base on attributes
        'first add selection field that always selected
        For i = 0 To UBound(attrs)
            ' Entries that are not CXDBInfoAttribute fail the cast here and are skipped silently.
            Try
                attr = attrs(i)
                ' FieldNumber is a bit flag and zero selects every field. For example, 5 selects
                ' the fields numbered 1 and 4.
                If lngShowedFields = 0 Or (lngShowedFields And attr.FieldNumber) Then
                    FldSQL.Enqueue(attr)
                End If
            Catch
            End Try
        Next

        'We use prefix 'top 1000' for Slow connection
        DBSelectFieldSQL = "Select TOP 1000 " & FldSQL.FieldSQL(False)

    End Function

    Public Shared Sub DBUpdateObject(ByVal obj As Object, ByVal attrs() As Object, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction)
        Dim cmd As New OleDbCommand
        Dim UpdateType As CXUpdateType
        'This function is for updating a specified CX object
        'We need to get table name and primery key from CXDBInfoAttribute first
        'check if entity is ready to update
        If CType(obj, BaseClass.CXStatefulBase).IsNew And CType(obj, BaseClass.CXStatefulBase).IsDeleted Then
            Exit Sub
        End If
        'check update typ 
        UpdateType = CXUpdateType.cxuUpdate
        ' IsNew is tested before IsDeleted, but an object that is both never gets here.
        If CType(obj, BaseClass.CXStatefulBase).IsNew Then
            UpdateType = CXUpdateType.cxuInsert
        ElseIf CType(obj, BaseClass.CXStatefulBase).IsDeleted Then
            UpdateType = CXUpdateType.cxuDelete
        End If

        Select Case UpdateType
            Case CXUpdateType.cxuDelete
                DBInitCmdDelete(attrs, cmd)
            Case CXUpdateType.cxuInsert
                DBInitCmdInsert(attrs, cmd)
            Case CXUpdateType.cxuUpdate
                DBInitCmdUpdate(attrs, cmd)
        End Select

        cmd.Connection = cn
        cmd.Transaction = trans
        'Assign value to parameter from object
        Dim p As OleDbParameter
        For Each p In cmd.Parameters
            'Assign value to each parameter; an OLD___ key comes from the Friend Old property
            p.Value = obj.GetType.InvokeMember(Replace(p.ParameterName.Substring(1), PK_PREFIX, "Old"), _
                BindingFlags.GetProperty Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance, _
                Nothing, obj, Nothing)
        Next

        Try
            cmd.ExecuteNonQuery()
        Catch exp As Exception
            'for the duration of porting to vb.net, just throw.
            Throw exp
        End Try


    End Sub

    Public Shared Sub DBUpdateXML(ByVal strXML As String, ByVal attrs() As Object, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction)
        Dim cmd As New OleDbCommand
        Dim strElementValue As String
        Dim p As OleDbParameter
        'This function is for updating a specified CX object
        'We need to get table name and primary key from CXDBInfoAttribute first
        'Instance xmldoc
        Dim doc As New XmlDocument  'load xml object into DOM object
        Dim ValueElm As XmlElement
        Dim strFieldName As String
        ' Stops external resources such as DTDs from being resolved while the string is loaded.
        doc.XmlResolver = Nothing
        doc.LoadXml(strXML)

        Select Case doc.DocumentElement.GetAttribute("UpdateType")
            Case CXUpdateType.cxuDelete
                DBInitCmdDelete(attrs, cmd)
            Case CXUpdateType.cxuInsert
                ' Only fields that have an element in the XML go into the insert or update.
                DBInitCmdInsert(attrs, cmd, DBSelectedFields(doc, attrs))
            Case CXUpdateType.cxuUpdate
                DBInitCmdUpdate(attrs, cmd, DBSelectedFields(doc, attrs))
        End Select

        cmd.Connection = cn
        cmd.Transaction = trans
        'Assign value to parameter from xml
        For Each p In cmd.Parameters
            strFieldName = p.ParameterName
            strFieldName = strFieldName.Substring(1)
            ' The XML must hold a "root" element with one child per parameter name, holding the
            ' value in a "val" attribute. A missing element, including an OLD___ key element,
            ' leaves ValueElm as Nothing and the next line throws.
            ValueElm = doc.SelectSingleNode("//root/" & strFieldName)
            p.Value = ValueElm.GetAttribute("val")
        Next
        Try
            cmd.ExecuteNonQuery()
        Catch exp As Exception
            'for the duration of porting to vb.net, just throw.
            Throw exp
        End Try

    End Sub

    ''' <summary>
    ''' With no UpdateType given, the row is written as an update.
    ''' </summary>
    Public Shared Sub DBUpdateDataRow(ByVal objRow As DataRow, ByVal attrs() As Object, ByVal cn As OleDbConnection, ByVal trans As OleDbTransaction, Optional ByVal UpdateType As CXUpdateType = CXUpdateType.cxuUpdate)
        Dim cmd As New OleDbCommand
        Dim p As OleDbParameter
        Dim strColumnName As String
        Dim attr As CXAttribute.CXDBInfoAttribute

        Select Case UpdateType
            Case CXUpdateType.cxuDelete
                DBInitCmdDelete(attrs, cmd)
            Case CXUpdateType.cxuInsert
                DBInitCmdInsert(attrs, cmd, DBSelectedFields(objRow, attrs))
            Case CXUpdateType.cxuUpdate
                DBInitCmdUpdate(attrs, cmd, DBSelectedFields(objRow, attrs))
        End Select

        cmd.Connection = cn
        cmd.Transaction = trans
        For Each p In cmd.Parameters
            strColumnName = p.ParameterName
            strColumnName = strColumnName.Substring(1)
            If strColumnName.StartsWith(PK_PREFIX, StringComparison.Ordinal) Then
                strColumnName = strColumnName.Substring(PK_PREFIX.Length)
                ' Key parameters read the Original row version so the WHERE clause matches the
                ' stored key. Insert commands add no prefixed parameters, so added rows never
                ' reach this branch.
                p.Value = objRow(strColumnName, DataRowVersion.Original)
            Else
                ' The parameter carries the property name, the row's column the field's name.
                For Each attr In GetMap(attrs)
                    If attr.PropertyName = strColumnName Then strColumnName = attr.PropertyDBName
                Next
                p.Value = objRow(strColumnName, DataRowVersion.Current)
            End If
        Next
        Try
            cmd.ExecuteNonQuery()
        Catch exp As Exception
            'for the duration of porting to vb.net, just throw.
            Throw exp
        End Try

    End Sub

    ''' <summary>
    ''' Builds a field mask from the columns present in the row.
    ''' </summary>
    Private Shared Function DBSelectedFields(ByVal objRow As DataRow, ByVal attrs() As Object) As Long
        Dim i As Integer
        Dim attr As CXAttribute.CXDBInfoAttribute
        Dim lngSelectedFields As Long
        Dim v As Object
        lngSelectedFields = 0
        For i = 0 To UBound(attrs)
            Try
                attr = attrs(i)
                Try
                    ' Reading a missing column throws, and the catch leaves that field unselected,
                    ' so only columns in the row are written.
                    v = objRow(attr.DBFieldName)
                    lngSelectedFields = lngSelectedFields Or attr.FieldNumber
                Catch
                End Try
            Catch
            End Try
        Next
        DBSelectedFields = lngSelectedFields

    End Function

    ''' <summary>
    ''' Builds a field mask from the elements present under "root".
    ''' </summary>
    Private Shared Function DBSelectedFields(ByVal xmlDOC As XmlDocument, ByVal attrs() As Object) As Long
        Dim i As Integer
        Dim attr As CXAttribute.CXDBInfoAttribute
        Dim lngSelectedFields As Long

        lngSelectedFields = 0
        Dim ValueElm As XmlNode
        For i = 0 To UBound(attrs)
            Try
                attr = attrs(i)
                'retrieval value from xmlNode
                Try
                    ' The elements carry the property names, as the parameters do.
                    ValueElm = xmlDOC.SelectSingleNode("//root/" & attr.PropertyName)
                    If (Not ValueElm Is Nothing) Then
                        'mark field number bitwise
                        lngSelectedFields = lngSelectedFields Or attr.FieldNumber
                    End If
                Catch
                End Try
            Catch
            End Try
        Next
        DBSelectedFields = lngSelectedFields

    End Function

    Private Shared Sub DBInitCmdDelete(ByVal attrs() As Object, ByRef cmd As OleDbCommand)

        Dim i As Integer
        Dim strTableName As String
        Dim attr As CXAttribute.CXDBInfoAttribute
        Dim pk As CXAttribute.CXDBFieldSQLHelper
        Dim p As OleDbParameter

        strTableName = ""
        pk = New CXAttribute.CXDBFieldSQLHelper
        'get table name string and primary key schema 
        'the update process will need technique to add parameter from objects and values
        'Add parameters for each updatable field and/or primary key fields
        For i = 0 To UBound(attrs)
            Try
                attr = attrs(i)
                If attr.IsPrimaryKey Then
                    ' The prefix is written onto the attribute, so the parameter becomes
                    ' "@OLD___Name" and its value must come from the old-key source.
                    attr.PropertyName = PK_PREFIX & attr.PropertyName
                    If strTableName = "" Then strTableName = attr.DBTableName
                    pk.Enqueue(attr)
                    p = cmd.Parameters.Add("@" & attr.PropertyName, attr.DataType, attr.Size)
                    p.Direction = ParameterDirection.Input
                    'modify precision and scale when need
                    If attr.Scale Then p.Scale = attr.Scale
                    If attr.Precision Then p.Precision = attr.Precision
                    p = Nothing
                End If
            Catch
            End Try
        Next
        'Create CommandText
        cmd.CommandType = CommandType.Text
        ' The table name is taken only from key attributes, so a delete needs at least one
        ' primary-key attribute.
        cmd.CommandText = "DELETE * FROM [" & strTableName & "] " & _
            " Where " & pk.FieldUpdateSQL(" AND ")

    End Sub

    Private Shared Sub DBInitCmdInsert(ByVal attrs() As Object, ByRef cmd As OleDbCommand, Optional ByVal lngShowedFields As Long = 0)

        Dim i As Integer
        Dim strTableName As String
        Dim attr As CXAttribute.CXDBInfoAttribute
        Dim Updt, InsVals As CXAttribute.CXDBFieldSQLHelper
        Dim p As OleDbParameter

        strTableName = ""

        Updt = New CXAttribute.CXDBFieldSQLHelper
        InsVals = New CXAttribute.CXDBFieldSQLHelper

        'get table name string and primary key schema
        For i = 0 To UBound(attrs)
            Try
                attr = attrs(i)
                ' Fields that are non-updatable, or outside a nonzero selection mask, add neither
                ' columns nor parameters.
                If ((Not attr.NonUpdatable) AndAlso (lngShowedFields = 0 Or (lngShowedFields And attr.FieldNumber))) Then
                    If strTableName = "" Then strTableName = attr.DBTableName
                    ' Auto-computed and auto-incremental columns are left for the database to
                    ' fill.
                    If (Not attr.AutoComputed) And _
                        (Not attr.AutoIncremental) Then
                        Updt.Enqueue(attr)
                        InsVals.Enqueue(attr)
                        'Add parameters for each updatable
                        p = cmd.Parameters.Add("@" & attr.PropertyName, attr.DataType, attr.Size)
                        p.Direction = ParameterDirection.Input
                        'modify precision and scale when need
                        If attr.Scale Then p.Scale = attr.Scale
                        If attr.Precision Then p.Precision = attr.Precision
                        p = Nothing
                    End If
                End If
            Catch
            End Try
        Next
        'Create CommandText
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "Insert into [" & strTableName & "] (" & Updt.FieldSQL(True) & ") " & _
            "VALUES (" & InsVals.FieldInsertSQL() & ")"

    End Sub


    Public Shared Sub DBInitCmdUpdate(ByVal attrs() As Object, ByRef cmd As OleDbCommand, Optional ByVal lngShowedFields As Long = 0)

        Dim i As Integer
        Dim strTableName As String
        Dim attr As CXAttribute.CXDBInfoAttribute
        Dim pk, Updt As CXAttribute.CXDBFieldSQLHelper
        Dim p As OleDbParameter

        strTableName = ""

        Updt = New CXAttribute.CXDBFieldSQLHelper
        pk = New CXAttribute.CXDBFieldSQLHelper

        'get table name string and primary key schema 
        'the update process will need technique to add parameter from objects and values
        'Add parameters for each updatable field and/or primary key fields
        For i = 0 To UBound(attrs)
            Try
                attr = attrs(i)
                ' The same field filter as for inserts applies to the SET list.
                If ((Not attr.NonUpdatable) AndAlso (lngShowedFields = 0 Or (lngShowedFields And attr.FieldNumber))) Then
                    If strTableName = "" Then strTableName = attr.DBTableName
                    If (Not attr.AutoComputed) And _
                        (Not attr.AutoIncremental) Then
                        Updt.Enqueue(attr)
                        'Add parameters for each updatable
                        p = cmd.Parameters.Add("@" & attr.PropertyName, attr.DataType, attr.Size)
                        p.Direction = ParameterDirection.Input
                        'modify precision and scale when need
                        If attr.Scale Then p.Scale = attr.Scale
                        If attr.Precision Then p.Precision = attr.Precision
                        p = Nothing
                    End If
                End If
            Catch
            End Try
        Next

        ' OLE DB binds parameters by position, not by name, so key parameters go in after all SET
        ' parameters to follow the order of SET and then WHERE in the command text.
        For i = 0 To UBound(attrs)
            Try
                attr = attrs(i)
                If attr.IsPrimaryKey Then
                    ' The prefix is written onto the attribute, so the parameter becomes
                    ' "@OLD___Name" and its value must come from the old-key source.
                    attr.PropertyName = PK_PREFIX & attr.PropertyName
                    pk.Enqueue(attr)
                    p = cmd.Parameters.Add("@" & attr.PropertyName, attr.DataType, attr.Size)
                    p.Direction = ParameterDirection.Input
                    'modify precision and scale when need
                    If attr.Scale Then p.Scale = attr.Scale
                    If attr.Precision Then p.Precision = attr.Precision
                    p = Nothing
                End If
            Catch
            End Try
        Next
        'Create CommandText
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "Update [" & strTableName & "] " & _
            "Set " & Updt.FieldUpdateSQL(",") & " Where " & pk.FieldUpdateSQL(" AND ")

    End Sub

    '---------------------------------------------------------------------------
    ' procedure : GetMap
    ' Purpose   : Populates an ArrayList with field attributes based on
    '             which fields have been selected
    '---------------------------------------------------------------------------
    '
    Public Shared Function GetMap(ByVal attrs() As Object, Optional ByVal lngShowedFields As Long = 0) As ArrayList
        Dim intIndex As Integer
        Dim objAttribute As CXAttribute.CXDBInfoAttribute
        Dim objArrayList As New ArrayList

        For intIndex = 0 To UBound(attrs)
            Try
                objAttribute = attrs(intIndex)
                ' Return all fields when lngShowedFields is 0
                If lngShowedFields = 0 Or _
                    (lngShowedFields And objAttribute.FieldNumber) Then
                    ' Returns every attribute when the mask is zero, otherwise only those whose
                    ' bit is set.
                    objArrayList.Add(objAttribute)
                End If
            Catch e As Exception
            End Try
        Next
        Return objArrayList
    End Function

End Class
