// Stand-in for the eBay .NET SDK (eBay.Service.dll): the Trading API data types (eBay.Service.Core.Soap)
// that 009_altatecEbay uses. Plain data holders; the calls in Call.cs work on them.
using System;
using System.Collections.Generic;

namespace eBay.Service.Core.Soap
{
    public class StringCollection : List<string>
    {
        public StringCollection() { }
        public StringCollection(string[] items) : base(items) { }
        public string ItemAt(int index) { return this[index]; }
    }
    public class NameValueListTypeCollection : List<NameValueListType> { }
    public class VariationTypeCollection : List<VariationType> { }
    public class BuyerPaymentMethodCodeTypeCollection : List<BuyerPaymentMethodCodeType> { }
    public class ShippingServiceOptionsTypeCollection : List<ShippingServiceOptionsType>
    {
        public ShippingServiceOptionsTypeCollection() { }
        public ShippingServiceOptionsTypeCollection(ShippingServiceOptionsType[] items) : base(items) { }
    }
    public class InternationalShippingServiceOptionsTypeCollection : List<InternationalShippingServiceOptionsType> { }
    public class DiscountProfileTypeCollection : List<DiscountProfileType>
    {
        public DiscountProfileTypeCollection() { }
        public DiscountProfileTypeCollection(DiscountProfileType[] items) : base(items) { }
    }
    public class DetailLevelCodeTypeCollection : List<DetailLevelCodeType>
    {
        public DetailLevelCodeTypeCollection() { }
        public DetailLevelCodeTypeCollection(DetailLevelCodeType[] items) : base(items) { }
    }
    public class FeeTypeCollection : List<FeeType> { }
    public class CategoryTypeCollection : List<CategoryType> { }
    public class OrderTypeCollection : List<OrderType> { }
    public class ItemTypeCollection : List<ItemType> { }
    public class TransactionTypeCollection : List<TransactionType> { }
    public class ShipmentTrackingDetailsTypeCollection : List<ShipmentTrackingDetailsType> { }
    public class MessageTypeCollection : List<MessageType> { }

    public enum CurrencyCodeType { EUR, USD, GBP, CHF }
    public enum ListingTypeCodeType { FixedPriceItem, Chinese }
    public enum CountryCodeType { DE, AT, BE, LU, NL, FR, IT, CH, GB, US }
    public enum SiteCodeType { Germany, US, UK, Austria }
    public enum BuyerPaymentMethodCodeType { PayPal, MoneyXferAccepted, MoneyXferAcceptedInCheckout, PayUponInvoice, CashOnPickup }
    public enum GalleryTypeCodeType { None, Gallery }
    public enum ShippingTypeCodeType { Flat, Calculated }
    public enum ShippingServiceCodeType { DE_DHLPaket, DE_InternationalPriority }
    public enum DetailLevelCodeType { ReturnAll, ItemReturnAttributes }
    public enum TradingRoleCodeType { Buyer, Seller }
    public enum OrderStatusCodeType { Active, Completed, All }
    public enum GranularityLevelCodeType { Coarse, Medium, Fine }

    public class AmountType { public double Value { get; set; } public CurrencyCodeType currencyID { get; set; } }
    public class NameValueListType { public string Name { get; set; } public StringCollection Value { get; set; } }
    public class VariationType
    {
        public AmountType StartPrice { get; set; }
        public string SKU { get; set; }
        public int Quantity { get; set; }
        public string VariationTitle { get; set; }
        public NameValueListTypeCollection VariationSpecifics { get; set; }
    }
    public class VariationsType
    {
        public VariationTypeCollection Variation { get; set; }
        public NameValueListTypeCollection VariationSpecificsSet { get; set; }
    }
    public class CategoryType
    {
        public string CategoryID { get; set; }
        public string CategoryName { get; set; }
        public int CategoryLevel { get; set; }
        public StringCollection CategoryParentID { get; set; }
    }
    public class ReturnPolicyType { public string ReturnsAcceptedOption { get; set; } }
    public class VATDetailsType { public float VATPercent { get; set; } }
    public class ProductListingDetailsType { public string EAN { get; set; } }
    public class PictureDetailsType { public GalleryTypeCodeType GalleryType { get; set; } public StringCollection ExternalPictureURL { get; set; } }
    public class SalesTaxType { public float SalesTaxPercent { get; set; } public override string ToString() { return SalesTaxPercent.ToString(); } }
    public class ShippingServiceOptionsType
    {
        public string ShippingService { get; set; }
        public AmountType ShippingServiceCost { get; set; }
        public AmountType ShippingServiceAdditionalCost { get; set; }
        public int ShippingServicePriority { get; set; }
    }
    public class InternationalShippingServiceOptionsType
    {
        public string ShippingService { get; set; }
        public AmountType ShippingServiceCost { get; set; }
        public int ShippingServicePriority { get; set; }
        public StringCollection ShipToLocation { get; set; }
    }
    public class DiscountProfileType { public AmountType EachAdditionalAmount { get; set; } public string DiscountProfileID { get; set; } }
    public class FlatShippingDiscountType { public DiscountProfileTypeCollection DiscountProfile { get; set; } }
    public class ShippingDetailsType
    {
        public string PaymentInstructions { get; set; }
        public ShippingTypeCodeType ShippingType { get; set; }
        public ShippingServiceOptionsTypeCollection ShippingServiceOptions { get; set; }
        public FlatShippingDiscountType FlatShippingDiscount { get; set; }
        public int SellingManagerSalesRecordNumber { get; set; }
        public bool SellingManagerSalesRecordNumberSpecified { get; set; }
        public SalesTaxType SalesTax { get; set; }
    }
    public class ItemType
    {
        public string ItemID { get; set; }
        public string Title { get; set; }
        public string Description { get; set; }
        public ListingTypeCodeType ListingType { get; set; }
        public string SKU { get; set; }
        public CurrencyCodeType Currency { get; set; }
        public AmountType StartPrice { get; set; }
        public VariationsType Variations { get; set; }
        public string ListingDuration { get; set; }
        public string Location { get; set; }
        public CountryCodeType Country { get; set; }
        public SiteCodeType Site { get; set; }
        public CategoryType PrimaryCategory { get; set; }
        public CategoryType SecondaryCategory { get; set; }
        public int Quantity { get; set; }
        public PictureDetailsType PictureDetails { get; set; }
        public BuyerPaymentMethodCodeTypeCollection PaymentMethods { get; set; }
        public string PayPalEmailAddress { get; set; }
        public int ConditionID { get; set; }
        public int DispatchTimeMax { get; set; }
        public ShippingDetailsType ShippingDetails { get; set; }
        public StringCollection ShipToLocations { get; set; }
        public ReturnPolicyType ReturnPolicy { get; set; }
        public VATDetailsType VATDetails { get; set; }
        public ProductListingDetailsType ProductListingDetails { get; set; }
        public NameValueListTypeCollection ItemSpecifics { get; set; }
        public DateTime StartTime { get; set; }
    }
    public class FeeType { public string Name { get; set; } public AmountType Fee { get; set; } }
    public class PaginationType { public int EntriesPerPage { get; set; } public int PageNumber { get; set; } }
    public class AddressType
    {
        public string Name { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string Street1 { get; set; }
        public string Street2 { get; set; }
        public string PostalCode { get; set; }
        public string CityName { get; set; }
        public CountryCodeType Country { get; set; }
        public string StateOrProvince { get; set; }
        public string Phone { get; set; }
    }
    public class UserType { public string Email { get; set; } public string VATID { get; set; } }
    public class TransactionType
    {
        public UserType Buyer { get; set; }
        public float VATPercent { get; set; }
        public bool VATPercentSpecified { get; set; }
        public VariationType Variation { get; set; }
        public ItemType Item { get; set; }
        public int QuantityPurchased { get; set; }
        public AmountType TransactionPrice { get; set; }
        public string TransactionID { get; set; }
        public string OrderLineItemID { get; set; }
    }
    public class CheckoutStatusType { public BuyerPaymentMethodCodeType PaymentMethod { get; set; } }
    public class OrderType
    {
        public string OrderID { get; set; }
        public DateTime CreatedTime { get; set; }
        public DateTime PaidTime { get; set; }
        public bool PaidTimeSpecified { get; set; }
        public string BuyerUserID { get; set; }
        public string BuyerCheckoutMessage { get; set; }
        public AddressType ShippingAddress { get; set; }
        public ShippingDetailsType ShippingDetails { get; set; }
        public ShippingServiceOptionsType ShippingServiceSelected { get; set; }
        public TransactionTypeCollection TransactionArray { get; set; }
        public AmountType Subtotal { get; set; }
        public AmountType Total { get; set; }
        public AmountType AmountPaid { get; set; }
        public CheckoutStatusType CheckoutStatus { get; set; }
        public ShipmentType Shipment { get; set; }
        public string NotesToBuyer { get; set; }
    }
    public class ShipmentTrackingDetailsType { public string ShipmentTrackingNumber { get; set; } public string ShippingCarrierUsed { get; set; } }
    public class ShipmentType { public ShipmentTrackingDetailsTypeCollection ShipmentTrackingDetails { get; set; } }
    public class MessageType { public string Message { get; set; } }
    public class SellingManagerSoldOrderType { public string NotesToBuyer { get; set; } }
}
