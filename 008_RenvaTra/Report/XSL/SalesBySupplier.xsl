<?xml version="1.0" encoding="utf-8"?>
<!-- Sales By Supplier: the period's product sales by supplier, retail and trade, with each supplier's totals and average margin (ReportEngine.SalesBySupplier). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.w3.org/1999/xhtml">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="yes"/>
  <xsl:template match="/Report">
    <html>
      <head>
        <title>Sales By Supplier</title>
        <style type="text/css">|CSSSTYLE|</style>
      </head>
      <body>
        <p class="company"><xsl:value-of select="Header/CompanyName"/></p>
        <h1>Sales By Supplier</h1>
        <p class="parameters">From <xsl:value-of select="Header/StartDate"/> to <xsl:value-of select="Header/EndDate"/>, printed <xsl:value-of select="Header/PrintDate"/></p>
        <table>
          <tr><th>SKU</th><th>Description</th><th class="number">Qty</th><th class="number">Ex VAT</th><th class="number">Retail qty</th><th class="number">Retail ex VAT</th><th class="number">Trade qty</th><th class="number">Trade ex VAT</th><th class="number">Gross profit</th><th class="number">Retail profit</th><th class="number">Trade profit</th></tr>
          <xsl:for-each select="Body/Group">
            <tr class="group"><td colspan="11"><xsl:value-of select="@GroupName"/></td></tr>
            <xsl:for-each select="Row">
              <tr>
                <td><xsl:value-of select="ProductSKU"/></td>
                <td><xsl:value-of select="ProductDescription"/></td>
                <td class="number"><xsl:value-of select="Quantity"/></td>
                <td class="number"><xsl:value-of select="format-number(ExTaxPrice, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="RetailQuantity"/></td>
                <td class="number"><xsl:value-of select="format-number(RetailExTaxPrice, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="TradeQuantity"/></td>
                <td class="number"><xsl:value-of select="format-number(TradeExTaxPrice, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="format-number(GrossProfit, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="format-number(RetailGrossProfit, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="format-number(TradeGrossProfit, '#,##0.00')"/></td>
              </tr>
            </xsl:for-each>
            <tr class="subtotal">
              <td colspan="2">Total for <xsl:value-of select="@GroupName"/>, average margin <xsl:value-of select="AverageMargin"/>%</td>
              <td class="number"><xsl:value-of select="Quantity"/></td>
              <td class="number"><xsl:value-of select="format-number(ExTaxPrice, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="RetailQuantity"/></td>
              <td class="number"><xsl:value-of select="format-number(RetailExTaxPrice, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="TradeQuantity"/></td>
              <td class="number"><xsl:value-of select="format-number(TradeExTaxPrice, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(GrossProfit, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(RetailGrossProfit, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(TradeGrossProfit, '#,##0.00')"/></td>
            </tr>
          </xsl:for-each>
          <tr class="total">
            <td colspan="2">Total</td>
            <td class="number"><xsl:value-of select="Summary/Quantity"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/ExTaxPrice, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="Summary/RetailQuantity"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/RetailExTaxPrice, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="Summary/TradeQuantity"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/TradeExTaxPrice, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/GrossProfit, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/RetailGrossProfit, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/TradeGrossProfit, '#,##0.00')"/></td>
          </tr>
        </table>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
