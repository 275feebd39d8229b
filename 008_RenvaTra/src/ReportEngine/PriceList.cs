/*
 * Builds a trade or retail price list as an XML tree. Published, non-discontinued products are
 * read from the database into flat row elements, then regrouped by category and subcategory,
 * priced, and wrapped with a header. The constructor drives the work by calling ReportLoad, which
 * calls ReportHeader and ReportBody, and ReportBody reads the ReportData property. UseTradeMargins
 * is set first in the constructor and decides which margin every row's prices use. The nested
 * layout classes hold no data and only supply element and attribute names.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using RenvaTra;
using IXTETOR;
using IXTETOR.db;

namespace RenvaTra.ReportEngine
{
  /// <summary>
  /// Price list report whose XML is fully built during construction and stored in the inherited
  /// ReportXML.
  /// </summary>
  public class PriceList : Report
  {
    /// <summary>
    /// Selects the trade margin instead of the retail margin for every row. It must be set before
    /// ReportLoad runs, and the constructor does this.
    /// </summary>
    private bool UseTradeMargins { get; set; }

    #region XML Schema object model

    /// <summary>
    /// Shape of the header element. Its fields are only referenced inside lambdas when elements are
    /// built and are never assigned.
    /// </summary>
    private class HeaderLayout
    {
      public DateTime PrintDate;
      public String CompanyName;
    }

    /// <summary>
    /// The nesting mirrors the output: Body holds Group elements, each Group holds SubGroup
    /// elements, and each SubGroup holds Row elements. The preset instances let a path such as
    /// Body.Group.SubGroup.Row be written without any null checks.
    /// </summary>
    private class BodyLayout
    {
      public class GroupLayout
      {
        public String GroupName;

        public class SubGroupLayout
        {
          public String SubGroupName;

          public class RowLayout
          {
            public Int32 ProductSKU;
            public String ProductDescription;
            public String OurSKU;
            public String SupplierSKU;
            public String ManufacturerSKU;
            public String EAN;
            public String ManufacturerName;
            public Int32 StockLevel;
            public Decimal TaxRate;
            public Decimal ExTaxPrice;
            public Decimal IncTaxPrice;
          }

          public RowLayout Row = new RowLayout();
        }
        public SubGroupLayout SubGroup = new SubGroupLayout();
      }

      public GroupLayout Group = new GroupLayout();
    }
    #endregion

    /// <summary>
    /// Never filled with data. It is referenced only inside lambdas when reading fields back from
    /// the flat rows that ReportData returns.
    /// </summary>
    private readonly IXTETOR.db.Product Product = new IXTETOR.db.Product();
    private readonly HeaderLayout Header = new HeaderLayout();
    private readonly BodyLayout Body = new BodyLayout();

    /// <summary>
    /// IsTrade picks both the report type and the margin. For example, true gives TradePriceList
    /// with prices based on TradeMargin, and false gives RetailPriceList with RetailMargin.
    /// </summary>
    public PriceList(Boolean IsTrade)
    {
      UseTradeMargins = IsTrade;
      ReportType = UseTradeMargins ? IXTETOR.Reports.ReportTypeLookup.TradePriceList : IXTETOR.Reports.ReportTypeLookup.RetailPriceList;
      // Must come after the assignment of UseTradeMargins, because ReportBody reads that flag
      // while it builds each row.
      ReportXML = ReportLoad();
    }

    /// <summary>
    /// Each get opens a new context and runs the query again, returning a fresh flat list of row
    /// elements under one root. ToList runs the query while the context is still open, before it is
    /// disposed.
    /// </summary>
    private XElement ReportData
    {

      get
      {
        //apply a query to the Products table
        using (var object_context = new PelviriaEntities())
        {

          // Excludes discontinued and unpublished products and the product whose SKU is -100.
          // Category, subcategory and tax rate come from related records, flattened to their
          // Description and Rate values.
          var price_list = from p in object_context.Products
                           where p.SKU != -100
                           where p.Discontinued == false
                           where p.Published == true

                           select new
                           {
                             // Raw cost price and both margins are carried through unchanged.
                             // Selling prices are worked out later in ReportBody, once the margin
                             // has been chosen.
                             ProductSKU = p.SKU,
                             ProductDescription = p.Description,
                             OurSKU = p.OurStockCode,
                             SupplierSKU = p.SupplierStockCode,
                             ManufacturerSKU = p.ManufacturerStockCode,
                             EAN = p.EANCode,
                             ProductCategory = p.ProductCategory.Description,
                             ProductSubcategory = p.ProductSubcategory.Description,
                             CostPrice = p.CostPrice,
                             TaxRate = p.TaxRate.Rate,
                             StockLevel = p.StockLevel,
                             RetailMargin = p.RetailMargin,
                             TradeMargin = p.TradeMargin
                           };

          //project as XML
          return new XElement(typeof(Report).Name,

            from row in price_list.ToList()

            select new XElement(pn(() => Body.Group.SubGroup.Row),
              new XElement(pn(() => row.ProductSKU), row.ProductSKU),
              new XElement(pn(() => row.ProductDescription), row.ProductDescription),
                            new XElement(pn(() => row.OurSKU), row.OurSKU),
                            new XElement(pn(() => row.SupplierSKU), row.SupplierSKU),
                            new XElement(pn(() => row.ManufacturerSKU), row.ManufacturerSKU),

                            new XElement(pn(() => row.EAN), row.EAN),

                            new XElement(pn(() => row.ProductCategory), row.ProductCategory),
                            new XElement(pn(() => row.ProductSubcategory), row.ProductSubcategory),
                            new XElement(pn(() => row.CostPrice), row.CostPrice),
                            new XElement(pn(() => row.TaxRate), row.TaxRate),
                            new XElement(pn(() => row.StockLevel), row.StockLevel),
                            new XElement(pn(() => row.RetailMargin), row.RetailMargin),
                            new XElement(pn(() => row.TradeMargin), row.TradeMargin)));

        }
      }
    }

    /// <summary>
    /// The print date is day/month/year text taken from the local clock when the report is built.
    /// The company name comes from configuration.
    /// </summary>
    private XElement ReportHeader()
    {

      return new XElement(pn(() => Header),
                new XElement(pn(() => Header.PrintDate), System.DateTime.Now.ToString("dd/MM/yyyy")),
                new XElement(pn(() => Header.CompanyName), IXTETOR.Config.FullCompanyName()));
    }

    /// <summary>
    /// Groups the ReportData rows twice. Rows are sorted by category before grouping, and grouping
    /// keeps first-seen order, so Group elements come out in ascending category order. The same
    /// holds for SubGroup elements within each Group. Inside a subgroup, rows are sorted by
    /// ascending inc-tax price.
    /// </summary>
    private XElement ReportBody()
    {
      // A text field whose element is empty becomes an empty string. An empty numeric field
      // becomes 0, and margins and tax rate also fall back to 0 if the cast yields null. The
      // margin follows UseTradeMargins. The ex-tax price from Maths.ExTaxPrice is rounded to 2
      // places with midpoints away from zero, so 2.125 becomes 2.13. That rounded value goes to
      // Maths.RoundedIncTaxPrice together with the tax rate. Cost price and both margins are left
      // out of the output rows.
      return new XElement(pn(() => Body),

        //create a range variable of the results and group by 
        from product_row in ReportData.Elements(pn(() => Body.Group.SubGroup.Row))
        let product_category = (string)product_row.Element(pn(() => Product.ProductCategory))
        orderby product_category
        group product_row by product_category into category_group

        //create a new parent element for each group
        select new XElement(pn(() => Body.Group),

                             //add the GroupName attribute
                             new XAttribute(pn(() => Body.Group.GroupName), category_group.Key),

                             from category_row in category_group

                             let product_subcategory = (string)category_row.Element(pn(() => Product.ProductSubcategory))
                             orderby product_subcategory
                             group category_row by product_subcategory into subcategory_group

                             //create a new parent element for each group
                             select new XElement(pn(() => Body.Group.SubGroup),

                                                  //add the SubGroupName attribute
                                                  new XAttribute(pn(() => Body.Group.SubGroup.SubGroupName), subcategory_group.Key),


                                                  #region Product codes

                                                  from subcategory_row in subcategory_group
                                                  let product_sku = subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.ProductSKU)).IsEmpty ? string.Empty : (string)subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.ProductSKU))
                                                  let product_description = subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.ProductDescription)).IsEmpty ? string.Empty : (string)subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.ProductDescription))
                                                  let our_sku = subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.OurSKU)).IsEmpty ? string.Empty : (string)subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.OurSKU))
                                                  let supplier_sku = subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.SupplierSKU)).IsEmpty ? string.Empty : (string)subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.SupplierSKU))
                                                  let manufacturer_sku = subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.ManufacturerSKU)).IsEmpty ? string.Empty : (string)subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.ManufacturerSKU))

                                                  let ean = subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.EAN)).IsEmpty ? string.Empty : (string)subcategory_row.Element(pn(() => Body.Group.SubGroup.Row.EAN))


                                                  let cost_price = subcategory_row.Element(pn(() => Product.CostPrice)).IsEmpty ? 0 : (double?)subcategory_row.Element(pn(() => Product.CostPrice))
                                                  let stock_level = subcategory_row.Element(pn(() => Product.StockLevel)).IsEmpty ? 0 : (int?)subcategory_row.Element(pn(() => Product.StockLevel))
                                                  let retail_margin = subcategory_row.Element(pn(() => Product.RetailMargin)).IsEmpty ? 0 : (double?)subcategory_row.Element(pn(() => Product.RetailMargin)) ?? 0
                                                  let trade_margin = subcategory_row.Element(pn(() => Product.TradeMargin)).IsEmpty ? 0 : (double?)subcategory_row.Element(pn(() => Product.TradeMargin)) ?? 0
                                                  let tax_rate = subcategory_row.Element(pn(() => Product.TaxRate)).IsEmpty ? 0 : (double?)subcategory_row.Element(pn(() => Product.TaxRate)) ?? 0

                                                  let margin = UseTradeMargins ? trade_margin : retail_margin

                                                  let ex_tax_price = (decimal?)Math.Round(Maths.ExTaxPrice(cost_price, margin), 2, MidpointRounding.AwayFromZero)
                                                  let inc_tax_price = Maths.RoundedIncTaxPrice(ex_tax_price, tax_rate, 1)

                                                  orderby inc_tax_price

                                                  select new XElement(pn(() => Body.Group.SubGroup.Row),
                                                                       new XElement(pn(() => Body.Group.SubGroup.Row.ProductSKU), product_sku),
                                                                       new XElement(pn(() => Body.Group.SubGroup.Row.ProductDescription), product_description),
                                                                       new XElement(pn(() => Body.Group.SubGroup.Row.OurSKU), our_sku),
                                                                       new XElement(pn(() => Body.Group.SubGroup.Row.SupplierSKU), supplier_sku),
                                                                       new XElement(pn(() => Body.Group.SubGroup.Row.ManufacturerSKU), manufacturer_sku),

                                                                       new XElement(pn(() => Body.Group.SubGroup.Row.EAN), ean),

                                                                       new XElement(pn(() => Body.Group.SubGroup.Row.StockLevel), stock_level),

                                                                       new XElement(pn(() => Body.Group.SubGroup.Row.TaxRate), tax_rate),
                                                                       new XElement(pn(() => Body.Group.SubGroup.Row.ExTaxPrice), ex_tax_price),
                                                                       new XElement(pn(() => Body.Group.SubGroup.Row.IncTaxPrice), inc_tax_price))

                                                                       #endregion

                                                                       )));
    }

    /// <summary>
    /// The header is built before the body. Building the body is the step that runs the database
    /// query.
    /// </summary>
    private XElement ReportLoad()
    {
      XElement report_header = ReportHeader();
      XElement report_body = ReportBody();

      // The root element is named after the base Report type and holds the header followed by the
      // body.
      return new XElement(typeof(Report).Name,
                           report_header,
                           report_body);
    }
  }
}
