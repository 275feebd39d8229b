<?xml version="1.0" encoding="utf-8"?>
<!-- Total Value Of Stock: the stock in each product category at cost, retail and trade prices (ReportEngine.TotalValueOfStock). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.w3.org/1999/xhtml">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="yes"/>
  <xsl:template match="/Report">
    <html>
      <head>
        <title>Total Value Of Stock</title>
        <style type="text/css">|CSSSTYLE|</style>
      </head>
      <body>
        <p class="company"><xsl:value-of select="Header/CompanyName"/></p>
        <h1>Total Value Of Stock</h1>
        <p class="parameters">Printed <xsl:value-of select="Header/PrintDate"/></p>
        <table>
          <tr><th>Category</th><th class="number">Cost value</th><th class="number">Retail value</th><th class="number">Trade value</th></tr>
          <xsl:for-each select="Body/Row">
            <tr>
              <td><xsl:value-of select="ProductCategory"/></td>
              <td class="number"><xsl:apply-templates select="CostValue" mode="money"/></td>
              <td class="number"><xsl:apply-templates select="RetailValue" mode="money"/></td>
              <td class="number"><xsl:apply-templates select="TradeValue" mode="money"/></td>
            </tr>
          </xsl:for-each>
          <tr class="total">
            <td>Total</td>
            <td class="number"><xsl:value-of select="format-number(Summary/CostValue, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/RetailValue, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/TradeValue, '#,##0.00')"/></td>
          </tr>
        </table>
      </body>
    </html>
  </xsl:template>
  <!-- an amount the database may leave empty -->
  <xsl:template match="*" mode="money">
    <xsl:if test="string(.)"><xsl:value-of select="format-number(., '#,##0.00')"/></xsl:if>
  </xsl:template>
</xsl:stylesheet>
