<?xml version="1.0" encoding="utf-8"?>
<!-- Profit And Loss: the period's sales by order type less its purchases by purchase type (ReportEngine.ProfitAndLoss). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.w3.org/1999/xhtml">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="yes"/>
  <xsl:template match="/Report">
    <html>
      <head>
        <title>Profit And Loss</title>
        <style type="text/css">|CSSSTYLE|</style>
      </head>
      <body>
        <p class="company"><xsl:value-of select="Header/CompanyName"/></p>
        <h1>Profit And Loss</h1>
        <p class="parameters">From <xsl:value-of select="Header/StartDate"/> to <xsl:value-of select="Header/EndDate"/>, printed <xsl:value-of select="Header/PrintDate"/></p>
        <table>
          <tr><th></th><th class="number">Ex VAT</th><th class="number">VAT</th><th class="number">Inc VAT</th></tr>
          <tr class="group"><td colspan="4">Sales</td></tr>
          <xsl:for-each select="Sales/Row">
            <tr>
              <td class="indent"><xsl:value-of select="OrderType"/></td>
              <td class="number"><xsl:value-of select="format-number(ExTaxPrice, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(TaxAmount, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(IncTaxPrice, '#,##0.00')"/></td>
            </tr>
          </xsl:for-each>
          <tr class="subtotal">
            <td>Total sales</td>
            <td class="number"><xsl:value-of select="format-number(Sales/ExTaxPrice, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Sales/TaxAmount, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Sales/IncTaxPrice, '#,##0.00')"/></td>
          </tr>
          <tr class="group"><td colspan="4">Purchases</td></tr>
          <xsl:for-each select="Purchases/Row">
            <tr>
              <td class="indent"><xsl:value-of select="PurchaseType"/></td>
              <td class="number"><xsl:value-of select="format-number(ExTaxPrice, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(TaxAmount, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(IncTaxPrice, '#,##0.00')"/></td>
            </tr>
          </xsl:for-each>
          <tr class="subtotal">
            <td>Total purchases</td>
            <td class="number"><xsl:value-of select="format-number(Purchases/ExTaxPrice, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Purchases/TaxAmount, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Purchases/IncTaxPrice, '#,##0.00')"/></td>
          </tr>
          <tr class="total">
            <td>Profit (loss)</td>
            <td class="number"><xsl:value-of select="format-number(Summary/ExTaxPrice, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/TaxAmount, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/IncTaxPrice, '#,##0.00')"/></td>
          </tr>
        </table>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
