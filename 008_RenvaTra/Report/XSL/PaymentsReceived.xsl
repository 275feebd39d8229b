<?xml version="1.0" encoding="utf-8"?>
<!-- Payments Received: the payments against orders in the period, by payment type (ReportEngine.PaymentsReceived). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.w3.org/1999/xhtml">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="yes"/>
  <xsl:template match="/Report">
    <html>
      <head>
        <title>Payments Received</title>
        <style type="text/css">|CSSSTYLE|</style>
      </head>
      <body>
        <p class="company"><xsl:value-of select="Header/CompanyName"/></p>
        <h1>Payments Received</h1>
        <p class="parameters">From <xsl:value-of select="Header/StartDate"/> to <xsl:value-of select="Header/EndDate"/>, printed <xsl:value-of select="Header/PrintDate"/></p>
        <table>
          <tr>
            <th>Date</th><th>Order No</th><th>Customer</th>
            <th class="number">Received</th><th class="number">Cash</th><th class="number">Card</th><th class="number">Cheque</th><th class="number">Other</th>
          </tr>
          <xsl:for-each select="Body/Row">
            <tr>
              <td><xsl:value-of select="PaymentDate"/></td>
              <td><xsl:value-of select="OrderNo"/></td>
              <td><xsl:value-of select="CustomerName"/></td>
              <td class="number"><xsl:value-of select="format-number(AmountReceived, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(Cash, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(Card, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(Cheque, '#,##0.00')"/></td>
              <td class="number"><xsl:value-of select="format-number(Other, '#,##0.00')"/></td>
            </tr>
          </xsl:for-each>
          <tr class="total">
            <td colspan="3">Total</td>
            <td class="number"><xsl:value-of select="format-number(Summary/AmountReceived, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/Cash, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/Card, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/Cheque, '#,##0.00')"/></td>
            <td class="number"><xsl:value-of select="format-number(Summary/Other, '#,##0.00')"/></td>
          </tr>
        </table>
      </body>
    </html>
  </xsl:template>
</xsl:stylesheet>
