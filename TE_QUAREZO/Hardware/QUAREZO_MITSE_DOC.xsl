<?xml version="1.0" encoding="utf-8"?>
<!-- Shows any XML document as nested lists of element names, attributes and texts. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" />
  <xsl:template match="/">
    <html><body><xsl:apply-templates select="*" /></body></html>
  </xsl:template>
  <xsl:template match="*">
    <ul><li>
      <b><xsl:value-of select="name()" /></b>
      <xsl:for-each select="@*"><xsl:text> </xsl:text><xsl:value-of select="name()" />=<xsl:value-of select="." /></xsl:for-each>
      <xsl:if test="not(*)"><xsl:text>: </xsl:text><xsl:value-of select="." /></xsl:if>
      <xsl:apply-templates select="*" />
    </li></ul>
  </xsl:template>
</xsl:stylesheet>
