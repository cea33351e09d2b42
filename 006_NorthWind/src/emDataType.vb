Option Strict Off
Option Explicit On

''' <summary>
''' Column types for CXDBInfoAttribute.DataType. The value goes unchanged into
''' OleDbParameterCollection.Add as the parameter's OleDbType.
''' </summary>
Public Enum emDataType
    dbLong = System.Data.OleDb.OleDbType.Integer
    dbText = System.Data.OleDb.OleDbType.VarWChar
End Enum
