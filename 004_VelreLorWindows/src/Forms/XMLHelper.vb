Imports System.Xml

Namespace Forms
''' <summary>
''' La Classe racchiude le funzionalita` necessarie per manipolare file di tipo XML
''' </summary>
Public Class XMLHelper

    ''' <summary>
    ''' Carica sotto forma di xmlElement un nodo in un documento XML
    ''' </summary>
    ''' <param name="xmlDOC">Documento XML che contiene il nodo</param>
    ''' <param name="xPath">Stringa XPath che identifica il nodo in oggetto</param>
    ''' <returns>Rappresentazione del nodo in caso di successo, Nothing altrimenti</returns>
    Public Shared Function GetXMLElement(ByVal xmlDOC As XmlDocument, ByVal xPath As String) As XmlElement
        ' Any failure (null document, malformed XPath, first match not an element) returns Nothing
        ' rather than throwing.
        Try
            'Recupero il nodo che mi interessa
            Dim NL As XmlNodeList

            NL = xmlDOC.SelectNodes(xPath)
            If NL.Count > 0 Then
                ' Only the first match in document order is used; an attribute or text node fails
                ' this cast.
                Return CType(NL(0), XmlElement)
            End If
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Cast di xmlElement in xmlNode
    ''' </summary>
    ''' <returns>XMLNode</returns>
    Public Shared Function XMLNode(ByVal xmlEl As XmlElement) As XmlNode
        XMLNode = xmlEl
    End Function

    ''' <summary>
    ''' Cast di xmlNode in xmlElement
    ''' </summary>
    ''' <returns>XMLElement</returns>
    ''' <remarks>questa funzione serve per uniformare il tipo restituito dal metodo ImportNode</remarks>
    Public Shared Function XMLElement(ByVal xmlNd As XmlNode) As XmlElement
        ' Unlike GetXMLElement, a non-element node throws InvalidCastException here.
        XMLElement = CType(xmlNd, XmlElement)
    End Function


End Class
End Namespace
