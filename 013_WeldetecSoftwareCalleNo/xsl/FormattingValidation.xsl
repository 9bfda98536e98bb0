<?xml version="1.0" encoding="utf-8"?>
<!-- Shows a stored CalleNo validation (the dossier DataSet's XML): one table per area, one row per field. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:output method="html" encoding="utf-8" />
  <xsl:template match="/*">
    <html>
      <head><title>CalleNo validation</title></head>
      <body>
        <xsl:for-each select="*[not(name() = name(preceding-sibling::*[1]))]">
          <xsl:variable name="area" select="name()" />
          <h2><xsl:value-of select="$area" /></h2>
          <table border="1" cellpadding="3">
            <tr><th>Dossier</th><th>Reference</th><th>Field</th><th>Value</th><th>Suggestion</th></tr>
            <xsl:for-each select="../*[name() = $area]">
              <tr>
                <td><xsl:value-of select="DossierId" /></td>
                <td><xsl:value-of select="DisplayKey" /></td>
                <td><xsl:value-of select="Field" /></td>
                <td><xsl:value-of select="Value" /></td>
                <td><xsl:value-of select="Suggestion" /></td>
              </tr>
            </xsl:for-each>
          </table>
        </xsl:for-each>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
