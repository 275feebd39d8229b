<?xml version="1.0" encoding="utf-8"?>
<!-- Aged Creditors: what is owed to each supplier on invoiced, unpaid purchases, by days overdue (ReportEngine.AgedCreditors). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.w3.org/1999/xhtml">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="yes"/>
  <xsl:template match="/Report">
    <html>
      <head>
        <title>Aged Creditors</title>
        <style type="text/css">|CSSSTYLE|</style>
      </head>
      <body>
        <p class="company"><xsl:value-of select="Header/CompanyName"/></p>
        <h1>Aged Creditors</h1>
        <p class="parameters">Printed <xsl:value-of select="Header/PrintDate"/></p>
        <table>
          <tr><th>Supplier</th><th class="number">Credit limit</th><th class="number">Total owed</th><th class="number">Not overdue</th><th class="number">1-30 days</th><th class="number">31-60 days</th><th class="number">61-90 days</th><th class="number">Over 90 days</th></tr>
          <xsl:for-each select="Body/Row">
            <tr>
              <td><xsl:value-of select="SupplierName"/></td>
              <td class="number"><xsl:value-of select="format-number(CreditLimit, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(TotalOwed, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(NotOverDue, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(Days1_30, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(Days31_60, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(Days61_90, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(DaysOver90, '#,##0.00')"/></td>
            </tr>
          </xsl:for-each>
          <tr class="total">
            <td colspan="2">Total</td>
            <td class="number"><xsl:value-of select="format-number(Summary/TotalOwed, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/NotOverDue, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/Days1_30, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/Days31_60, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/Days61_90, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/DaysOver90, '#,##0.00')"/></td>
          </tr>
        </table>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
