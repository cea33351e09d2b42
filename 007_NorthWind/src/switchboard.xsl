<?xml version="1.0"?>
<!-- Writes each group of switchboard.xml as a header that shows or hides (OnGroupClick) the list of its pages. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" />
  <xsl:template match="/switchboard">
    <xsl:for-each select="group">
      <div class="ListHeader" style="cursor: pointer" onclick="OnGroupClick('{@id}')"><xsl:value-of select="@caption" /></div>
      <ul id="{@id}">
        <xsl:for-each select="page">
          <li><a href="{@url}"><xsl:value-of select="@caption" /></a></li>
        </xsl:for-each>
      </ul>
    </xsl:for-each>
  </xsl:template>
</xsl:stylesheet>
