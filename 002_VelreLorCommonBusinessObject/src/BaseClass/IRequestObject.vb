' Contract for loading a DataSet under CXFilters and a connection string, and saving DataSet or
' XML.
Namespace BaseClass
Public Interface IRequestObject
    Function LoadDataSet() As Data.DataSet
	Property ConnectString() As String
    Property Filters() As VelreLor.Common.BusinessObject.Filters.CXFilters
    Sub Save(ByVal obj As Data.DataSet)
    Sub Save(ByVal strXML As String)
End Interface
End Namespace
