<?xml version="1.0" encoding="utf-8"?>
<!-- Products Needed For Orders: products that lines of active orders still need, each with the orders that need it (ReportEngine.ProductsNeededForOrders). -->
<xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform" xmlns="http://www.w3.org/1999/xhtml">
  <xsl:output method="xml" omit-xml-declaration="yes" indent="yes"/>
  <xsl:template match="/Report">
    <html>
      <head>
        <title>Products Needed For Orders</title>
        <style type="text/css">|CSSSTYLE|</style>
      </head>
      <body>
        <p class="company"><xsl:value-of select="Header/CompanyName"/></p>
        <h1>Products Needed For Orders</h1>
        <p class="parameters">Printed <xsl:value-of select="Header/PrintDate"/></p>
        <table>
          <tr><th>SKU</th><th>Description</th><th>Supplier</th><th>Supplier code</th><th>Manufacturer code</th><th class="number">Cost price</th><th class="number">In stock</th><th class="number">Required</th><th>Comments</th></tr>
          <tr class="detail"><th></th><th>Order No</th><th>Customer</th><th>Date placed</th><th>Order comments</th><th class="number">Allocated</th><th class="number">Free</th><th class="number">Outstanding</th><th></th></tr>
          <xsl:for-each select="Body/Row">
            <tr>
              <td><xsl:value-of select="SKU"/></td>
              <td><xsl:value-of select="ProductDescription"/></td>
              <td><xsl:value-of select="SupplierName"/></td>
              <td><xsl:value-of select="SupplierSKU"/></td>
              <td><xsl:value-of select="ManufacturerSKU"/></td>
              <td class="number"><xsl:apply-templates select="CostPrice" mode="money"/></td>
              <td class="number"><xsl:value-of select="StockLevel"/></td>
              <td class="number"><xsl:value-of select="QtyRequired"/></td>
              <td><xsl:value-of select="Comments"/></td>
            </tr>
            <xsl:for-each select="Order">
              <tr class="detail">
                <td></td>
                <td><xsl:value-of select="OrderNo"/></td>
                <td><xsl:value-of select="CustomerName"/></td>
                <td><xsl:value-of select="DatePlaced"/></td>
                <td><xsl:value-of select="Comments"/></td>
                <td class="number"><xsl:value-of select="QtyAllocated"/></td>
                <td class="number"><xsl:value-of select="QtyFree"/></td>
                <td class="number"><xsl:value-of select="QtyOutstanding"/></td>
                <td></td>
              </tr>
            </xsl:for-each>
          </xsl:for-each>
        </table>
      </body>
    </html>
  </xsl:template>
  <!-- an amount the database may leave empty -->
  <xsl:template match="*" mode="money">
    <xsl:if test="string(.)"><xsl:value-of select="format-number(., '#,##0.00')"/></xsl:if>
  </xsl:template>
</xsl:stylesheet>
