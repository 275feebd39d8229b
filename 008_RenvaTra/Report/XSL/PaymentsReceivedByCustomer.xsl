<?xml version="1.0" encoding="utf-8"?>
<!-- Payments Received By Customer: the payments against orders in the period, one group per customer with its totals (ReportEngine.PaymentsReceivedByCustomer). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.w3.org/1999/xhtml">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="yes"/>
  <xsl:template match="/Report">
    <html>
      <head>
        <title>Payments Received By Customer</title>
        <style type="text/css">|CSSSTYLE|</style>
      </head>
      <body>
        <p class="company"><xsl:value-of select="Header/CompanyName"/></p>
        <h1>Payments Received By Customer</h1>
        <p class="parameters">From <xsl:value-of select="Header/StartDate"/> to <xsl:value-of select="Header/EndDate"/>, printed <xsl:value-of select="Header/PrintDate"/></p>
        <table>
          <tr><th>Date</th><th>Order No</th><th class="number">Received</th><th class="number">Cash</th><th class="number">Card</th><th class="number">Cheque</th><th class="number">Other</th></tr>
          <xsl:for-each select="Body/Group">
            <xsl:variable name="group" select="@GroupName"/>
            <tr class="group"><td colspan="7"><xsl:value-of select="$group"/></td></tr>
            <xsl:for-each select="Row">
              <tr>
                <td><xsl:value-of select="PaymentDate"/></td>
                <td><xsl:value-of select="OrderNo"/></td>
                <td class="number"><xsl:value-of select="format-number(AmountReceived, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="format-number(Cash, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="format-number(Card, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="format-number(Cheque, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="format-number(Other, '#,##0.00')"/></td>
              </tr>
            </xsl:for-each>
            <xsl:for-each select="/Report/Summary/Group[@GroupName = $group]">
              <tr class="subtotal">
                <td colspan="2">Total for <xsl:value-of select="$group"/></td>
                <td class="number"><xsl:value-of select="format-number(AmountReceived, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="format-number(Cash, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="format-number(Card, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="format-number(Cheque, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="format-number(Other, '#,##0.00')"/></td>
              </tr>
            </xsl:for-each>
          </xsl:for-each>
          <tr class="total">
            <td colspan="2">Total</td>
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
