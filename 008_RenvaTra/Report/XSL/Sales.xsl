<?xml version="1.0" encoding="utf-8"?>
<!-- Sales: the orders dated in the period with their totals, then the totals by order type (ReportEngine.Sales). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.w3.org/1999/xhtml">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="yes"/>
  <xsl:template match="/Report">
    <html>
      <head>
        <title>Sales</title>
        <style type="text/css">|CSSSTYLE|</style>
      </head>
      <body>
        <p class="company"><xsl:value-of select="Header/CompanyName"/></p>
        <h1>Sales</h1>
        <p class="parameters">From <xsl:value-of select="Header/StartDate"/> to <xsl:value-of select="Header/EndDate"/>, printed <xsl:value-of select="Header/PrintDate"/></p>
        <table>
          <tr><th>Date</th><th>Order No</th><th>Customer</th><th>Order type</th><th class="number">Ex VAT</th><th class="number">VAT</th><th class="number">Inc VAT</th></tr>
          <xsl:for-each select="Body/Row">
            <tr>
              <td><xsl:value-of select="DateOrdered"/></td>
              <td><xsl:value-of select="OrderNo"/></td>
              <td><xsl:value-of select="CustomerName"/></td>
              <td><xsl:value-of select="OrderType"/></td>
              <td class="number"><xsl:value-of select="format-number(ExTaxPrice, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(TaxAmount, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(IncTaxPrice, '#,##0.00')"/></td>
            </tr>
          </xsl:for-each>
          <tr class="total">
            <td colspan="4">Total</td>
            <td class="number"><xsl:value-of select="format-number(Summary/ExTaxPrice, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/TaxAmount, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/IncTaxPrice, '#,##0.00')"/></td>
          </tr>
        </table>
        <h2>By order type</h2>
        <table>
          <tr><th>Order type</th><th class="number">Ex VAT</th><th class="number">VAT</th><th class="number">Inc VAT</th></tr>
          <xsl:for-each select="Summary/Row">
            <tr>
              <td><xsl:value-of select="OrderType"/></td>
              <td class="number"><xsl:value-of select="format-number(ExTaxPrice, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(TaxAmount, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(IncTaxPrice, '#,##0.00')"/></td>
            </tr>
          </xsl:for-each>
          <tr class="total">
            <td>Total</td>
            <td class="number"><xsl:value-of select="format-number(Summary/ExTaxPrice, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/TaxAmount, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/IncTaxPrice, '#,##0.00')"/></td>
          </tr>
        </table>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
