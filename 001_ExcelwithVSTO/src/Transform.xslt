<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
  <xsl:template match="/Order">
    <Customers>
      <xsl:copy-of select="Customer" />
    </Customers>
  </xsl:template>
</xsl:stylesheet>
