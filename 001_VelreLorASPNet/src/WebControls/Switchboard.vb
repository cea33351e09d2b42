Imports System
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml.XPath
Imports System.Xml.Xsl
Imports System.Resources

Namespace WebControls
    ''' <summary>
    ''' Renders a navigation menu by running the XML in SourceFile through the XSL stylesheet in
    ''' TransformFile. Both are virtual paths, mapped and loaded on every render.
    ''' </summary>
    Public Class Switchboard
        Inherits System.Web.UI.WebControls.WebControl

        Private mstrSourceFile As String
        Private mstrTransformFile As String

        ' RESX Stuff
        Private mStringResMgr As ResourceManager




        Public Sub New()
            ' Client script markup is read from the "VelreLor.app" resources in this assembly.
            mStringResMgr = New ResourceManager("VelreLor.app", GetType(Switchboard).Module.Assembly)

        End Sub

        Public Property SourceFile() As String
            Get
                Return mstrSourceFile
            End Get
            Set(ByVal Value As String)
                mstrSourceFile = Value
            End Set
        End Property

        Public Property TransformFile() As String
            Get
                Return mstrTransformFile
            End Get
            Set(ByVal Value As String)
                mstrTransformFile = Value
            End Set
        End Property

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim xDoc As New XPathDocument(Context.Server.MapPath(SourceFile))
            Dim xTrans As New XslTransform

            'Emit our render equivalent of <script language=javascript src="switchboard.js"> 
            'since this tag is redirected to the RCW dll path when it provides 
            'client-side script for webcontrols, and does not resolve to the virtual path. 
            writer.Write(mStringResMgr.GetObject("OnGroupClick"))

            xTrans.Load(Context.Server.MapPath(TransformFile))
            ' The transform writes straight into the response writer, so the menu markup always
            ' follows the script emitted above.
            xTrans.Transform(xDoc, Nothing, writer)
        End Sub
    End Class
End Namespace
