<?xml version="1.0" encoding="UTF-8"?>
<!-- Cadena original del Timbre Fiscal Digital 1.1, en su forma más simple. -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns:tfd="http://www.sat.gob.mx/TimbreFiscalDigital">
  <xsl:output method="text" encoding="UTF-8"/>
  <xsl:template match="/">|<xsl:apply-templates select="//tfd:TimbreFiscalDigital"/>||</xsl:template>
  <xsl:template match="tfd:TimbreFiscalDigital">|<xsl:value-of select="@Version"/>|<xsl:value-of select="@UUID"/>|<xsl:value-of select="@FechaTimbrado"/>|<xsl:value-of select="@RfcProvCertif"/><xsl:if test="@Leyenda">|<xsl:value-of select="normalize-space(@Leyenda)"/></xsl:if>|<xsl:value-of select="@SelloCFD"/>|<xsl:value-of select="@NoCertificadoSAT"/></xsl:template>
</xsl:stylesheet>
