<?xml version="1.0" encoding="UTF-8"?>
<!-- Cadena original del Timbre Fiscal Digital 1.0. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:tfd="http://www.sat.gob.mx/TimbreFiscalDigital">
  <xsl:output method="text" encoding="UTF-8"/>
  <xsl:template match="/">|<xsl:for-each select="//tfd:TimbreFiscalDigital">|<xsl:value-of select="@version"/>|<xsl:value-of select="@UUID"/>|<xsl:value-of select="@FechaTimbrado"/>|<xsl:value-of select="@selloCFD"/>|<xsl:value-of select="@noCertificadoSAT"/></xsl:for-each>||</xsl:template>
</xsl:stylesheet>
