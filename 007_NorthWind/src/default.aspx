<%@ Page AutoEventWireup="false" %>
<%@ Register TagPrefix="cx" Namespace="VelreLor.ASPNet.WebControls" Assembly="VelreLor.ASPNet" %>
<html>
<head><title>NorthWind</title><link rel="stylesheet" type="text/css" href="styles.css" /></head>
<body>
<table class="Header" width="100%"><tr><td><span class="Caption">NorthWind</span></td></tr></table>
<cx:Switchboard id="swMain" runat="server" SourceFile="switchboard.xml" TransformFile="switchboard.xsl" />
</body>
</html>
