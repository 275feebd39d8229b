<?xml version="1.0" encoding="utf-8"?>
<!-- Payments Received By Till: the payments taken at each till in the period, one group per till with its totals (ReportEngine.PaymentsReceivedByTill). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.w3.org/1999/xhtml">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="yes"/>
  <xsl:template match="/Report">
    <html>
      <head>
        <title>Payments Received By Till</title>
        <style type="text/css">|CSSSTYLE|</style>
      </head>
      <body>
        <p class="company"><xsl:value-of select="Header/CompanyName"/></p>
        <h1>Payments Received By Till</h1>
        <p class="parameters">From <xsl:value-of select="Header/StartDate"/> to <xsl:value-of select="Header/EndDate"/>, printed <xsl:value-of select="Header/PrintDate"/></p>
        <table>
          <tr><th>Date</th><th>Order No</th><th>Customer</th><th class="number">Received</th><th class="number">Cash</th><th class="number">Card</th><th class="number">Cheque</th><th class="number">Other</th></tr>
          <xsl:for-each select="Body/Group">
            <xsl:variable name="group" select="@GroupName"/>
            <tr class="group"><td colspan="8">Till: <xsl:value-of select="$group"/></td></tr>
            <xsl:for-each select="Row">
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
            <xsl:for-each select="/Report/Summary/Group[@GroupName = $group]">
              <tr class="subtotal">
                <td colspan="3">Total for <xsl:value-of select="$group"/></td>
                <td class="number"><xsl:value-of select="format-number(AmountReceived, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="format-number(Cash, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="format-number(Card, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="format-number(Cheque, '#,##0.00')"/></td>
                <td class="number"><xsl:value-of select="format-number(Other, '#,##0.00')"/></td>
              </tr>
            </xsl:for-each>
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
