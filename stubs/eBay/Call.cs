// Stand-in for the eBay .NET SDK (eBay.Service.dll): the Trading API calls (eBay.Service.Call) that
// 009_altatecEbay makes. Each call works on the stand-in server of its context's SoapApiServerUrl
// (see ApiServer) instead of eBay.
using System;
using System.Collections.Generic;
using System.Linq;
using eBay.Service.Core.Sdk;
using eBay.Service.Core.Soap;

namespace eBay.Service.Call
{
    public abstract class ApiCall
    {
        protected ApiCall(ApiContext context)
        {
            ApiContext = context;
            Message = new MessageTypeCollection();
        }

        public ApiContext ApiContext { get; private set; }
        public DetailLevelCodeTypeCollection DetailLevelList { get; set; }
        public PaginationType Pagination { get; set; }
        public MessageTypeCollection Message { get; private set; }

        protected ApiServer Server
        {
            get
            {
                if (ApiContext == null || ApiContext.ApiCredential == null || string.IsNullOrEmpty(ApiContext.ApiCredential.eBayToken))
                    throw new InvalidOperationException("Kein eBay API-Token gesetzt.");
                return ApiServer.At(ApiContext.SoapApiServerUrl);
            }
        }

        protected void Log(string message)
        {
            Message.Add(new MessageType { Message = message });
            if (ApiContext != null && ApiContext.ApiLogManager != null)
                ApiContext.ApiLogManager.Log(GetType().Name + ": " + message);
        }

        /// <summary>The page that Pagination asks for; hasMore tells whether pages follow.</summary>
        protected List<T> Page<T>(List<T> all, out bool hasMore)
        {
            if (Pagination == null || Pagination.EntriesPerPage <= 0)
            {
                hasMore = false;
                return all;
            }
            int page = Math.Max(1, Pagination.PageNumber);
            hasMore = all.Count > page * Pagination.EntriesPerPage;
            return all.Skip((page - 1) * Pagination.EntriesPerPage).Take(Pagination.EntriesPerPage).ToList();
        }

        public virtual void Execute() { }
    }

    public class AddItemCall : ApiCall
    {
        public AddItemCall(ApiContext context) : base(context) { }

        public ItemType Item { get; set; }

        /// <summary>Lists the item; its ItemID is filled in. The fees list holds the listing fee.</summary>
        public FeeTypeCollection AddItem(ItemType item)
        {
            if (item.PrimaryCategory == null || string.IsNullOrEmpty(item.PrimaryCategory.CategoryID))
                throw new ArgumentException("Keine primäre Kategorie angegeben.");
            ApiServer server = Server;
            lock (server)
            {
                item.ItemID = server.NextItemId();
                item.StartTime = DateTime.Now;
                server.Items.Add(item);
            }
            Log("Artikel " + item.ItemID + " gelistet.");
            var fees = new FeeTypeCollection();
            fees.Add(new FeeType { Name = "ListingFee", Fee = new AmountType { Value = 0, currencyID = item.Currency } });
            return fees;
        }

        public ItemType createItem()
        {
            ItemType item = Item ?? new ItemType { Title = "", Currency = CurrencyCodeType.EUR, PrimaryCategory = new CategoryType { CategoryID = "0" } };
            if (item.PrimaryCategory == null)
                item.PrimaryCategory = new CategoryType { CategoryID = "0" };
            AddItem(item);
            return item;
        }

        public override void Execute() { AddItem(Item); }
    }

    public class GetCategoriesCall : ApiCall
    {
        public GetCategoriesCall(ApiContext context) : base(context) { }

        public string CategorySiteID { get; set; }
        public int LevelLimit { get; set; }
        public StringCollection CategoryParent { get; set; }

        /// <summary>The categories below the parents asked for (the parents included), else those up to LevelLimit.</summary>
        public CategoryTypeCollection GetCategories()
        {
            var result = new CategoryTypeCollection();
            ApiServer server = Server;
            lock (server)
                foreach (CategoryType c in server.Categories)
                {
                    bool take = CategoryParent != null && CategoryParent.Count > 0
                        ? CategoryParent.Contains(c.CategoryID) || (c.CategoryParentID != null && c.CategoryParentID.Any(p => CategoryParent.Contains(p)))
                        : LevelLimit <= 0 || c.CategoryLevel <= LevelLimit;
                    if (take)
                        result.Add(c);
                }
            return result;
        }
    }

    public class GetOrdersCall : ApiCall
    {
        public GetOrdersCall(ApiContext context) : base(context) { }

        public bool HasMoreOrders { get; private set; }

        public OrderTypeCollection GetOrders(TimeFilter createTime, TradingRoleCodeType role, OrderStatusCodeType status)
        {
            List<OrderType> all;
            ApiServer server = Server;
            lock (server)
                all = server.Orders.Where(o => o.CreatedTime >= createTime.TimeFrom && o.CreatedTime <= createTime.TimeTo)
                    .Where(o => status == OrderStatusCodeType.All || (status == OrderStatusCodeType.Completed) == o.PaidTimeSpecified)
                    .OrderBy(o => o.CreatedTime).ToList();
            bool more;
            var result = new OrderTypeCollection();
            result.AddRange(Page(all, out more));
            HasMoreOrders = more;
            return result;
        }
    }

    public class GetSellingManagerSaleRecordCall : ApiCall
    {
        public GetSellingManagerSaleRecordCall(ApiContext context) : base(context) { }

        /// <summary>The sale record of the order that holds the item and transaction.</summary>
        public SellingManagerSoldOrderType GetSellingManagerSaleRecord(string itemID, string transactionID, string orderID, string orderLineItemID)
        {
            ApiServer server = Server;
            lock (server)
            {
                OrderType order = server.Orders.FirstOrDefault(o => o.TransactionArray != null && o.TransactionArray.Any(t =>
                    t.TransactionID == transactionID && (t.Item == null || t.Item.ItemID == itemID || t.OrderLineItemID == orderLineItemID)));
                return new SellingManagerSoldOrderType { NotesToBuyer = order == null ? "" : order.NotesToBuyer ?? "" };
            }
        }
    }

    public class GeteBayDetailsCall : ApiCall
    {
        public GeteBayDetailsCall(ApiContext context) : base(context) { }

        public SiteCodeType Site { get; private set; }

        public override void Execute()
        {
            ApiServer server = Server;
            Site = ApiContext.Site;
        }
    }

    public class GetItemCall : ApiCall
    {
        public GetItemCall(ApiContext context) : base(context) { }

        public ItemType GetItem(string itemID)
        {
            ApiServer server = Server;
            lock (server)
            {
                ItemType item = server.Items.FirstOrDefault(i => i.ItemID == itemID);
                if (item == null)
                    throw new ArgumentException("Artikel " + itemID + " ist nicht vorhanden.");
                return item;
            }
        }
    }

    public class GetSellerListCall : ApiCall
    {
        public GetSellerListCall(ApiContext context) : base(context) { }

        public GranularityLevelCodeType GranularityLevel { get; set; }
        public DateTime StartTimeFrom { get; set; }
        public DateTime StartTimeTo { get; set; }
        public bool HasMoreItems { get; private set; }

        public ItemTypeCollection GetSellerList()
        {
            List<ItemType> all;
            ApiServer server = Server;
            lock (server)
                all = server.Items.Where(i => i.StartTime >= StartTimeFrom && i.StartTime <= StartTimeTo).ToList();
            bool more;
            var result = new ItemTypeCollection();
            result.AddRange(Page(all, out more));
            HasMoreItems = more;
            return result;
        }
    }

    public class ReviseFixedPriceItemCall : ApiCall
    {
        public ReviseFixedPriceItemCall(ApiContext context) : base(context) { }

        public ItemType Item { get; set; }

        /// <summary>Takes the product details and item specifics of Item over into the listed item.</summary>
        public override void Execute()
        {
            ApiServer server = Server;
            lock (server)
            {
                ItemType listed = server.Items.FirstOrDefault(i => i.ItemID == Item.ItemID);
                if (listed == null)
                    throw new ArgumentException("Artikel " + Item.ItemID + " ist nicht vorhanden.");
                if (Item.ProductListingDetails != null) listed.ProductListingDetails = Item.ProductListingDetails;
                if (Item.ItemSpecifics != null) listed.ItemSpecifics = Item.ItemSpecifics;
            }
            Log("Artikel " + Item.ItemID + " geändert.");
        }
    }

    public class CompleteSaleCall : ApiCall
    {
        public CompleteSaleCall(ApiContext context) : base(context) { }

        public ShipmentType Shipment { get; set; }
        public bool Shipped { get; set; }
        public string OrderID { get; set; }

        /// <summary>Marks the order shipped with its tracking details.</summary>
        public override void Execute()
        {
            ApiServer server = Server;
            lock (server)
            {
                OrderType order = server.Orders.FirstOrDefault(o => o.OrderID == OrderID);
                if (order == null)
                    throw new ArgumentException("Bestellung " + OrderID + " ist nicht vorhanden.");
                if (Shipped)
                    order.Shipment = Shipment;
            }
            Log("Bestellung " + OrderID + " versandt.");
        }
    }
}

namespace eBay.Service.Core.Soap
{
    public class TimeFilter
    {
        public TimeFilter(DateTime timeFrom, DateTime timeTo)
        {
            TimeFrom = timeFrom;
            TimeTo = timeTo;
        }

        public DateTime TimeFrom { get; set; }
        public DateTime TimeTo { get; set; }
    }
}
