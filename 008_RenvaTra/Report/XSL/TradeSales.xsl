<?xml version="1.0" encoding="utf-8"?>
<!-- Trade Sales: the trade orders (trade margins) dated in the period, by customer (TradeSales in ReportEngine). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.w3.org/1999/xhtml">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="yes"/>
  <xsl:template match="/Report">
    <html>
      <head>
        <title>Trade Sales</title>
        <style type="text/css">|CSSSTYLE|</style>
      </head>
      <body>
        <p class="company"><xsl:value-of select="Header/CompanyName"/></p>
        <h1>Trade Sales</h1>
        <p class="parameters">From <xsl:value-of select="Header/StartDate"/> to <xsl:value-of select="Header/EndDate"/>, printed <xsl:value-of select="Header/PrintDate"/></p>
        <table>
          <tr><th>Customer</th><th class="number">Ex VAT</th><th class="number">VAT</th><th class="number">Inc VAT</th></tr>
          <xsl:for-each select="Body/Row">
            <tr>
              <td><xsl:value-of select="CustomerName"/></td>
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
