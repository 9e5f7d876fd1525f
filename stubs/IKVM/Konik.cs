// Stand-in for konik (io.konik.*), the ZUGFeRD invoice model built by 049's ZugFeRD.vb: the entities keep
// what is set on them (setters return the object, as in konik); PdfHandler copies the PDF through and writes
// the invoice as XML beside it (no PDF/A-3 embedding: that needs the real PDF library); InvoiceValidator checks
// that the parts a BASIC invoice cannot do without are there.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using com.neovisionaries.i18n;
using io.konik.zugferd;
using io.konik.zugferd.entity;
using io.konik.zugferd.entity.trade;
using io.konik.zugferd.entity.trade.item;
using io.konik.zugferd.profile;
using io.konik.zugferd.unece.codes;
using io.konik.zugferd.unqualified;

namespace io.konik.zugferd.profile
{
    public enum ConformanceLevel { BASIC, COMFORT, EXTENDED }
}

namespace io.konik.zugferd.unece.codes
{
    public enum DocumentCode { _380 = 380 }
    public enum Reference { FC, VA }
    public enum UnitOfMeasurement { UNIT }
}

namespace io.konik.zugferd.unqualified
{
    public class ZfDate : java.util.Date
    {
        public ZfDate() { }
        public ZfDate(java.util.Date date) : base(date) { }
    }

    public class ZfDateDay : ZfDate
    {
        public ZfDateDay() { Value = Value.Date; }
        public ZfDateDay(java.util.Date date) : base(date) { Value = Value.Date; }
    }

    public class ZfDateMonth : ZfDate
    {
        public ZfDateMonth() { Value = new DateTime(Value.Year, Value.Month, 1); }
        public ZfDateMonth(java.util.Date date) : base(date) { Value = new DateTime(Value.Year, Value.Month, 1); }
    }

    public class Amount
    {
        private readonly decimal value;
        private readonly CurrencyCode currency;
        /// <summary>The value in dot-decimal form, e.g. "1234.50".</summary>
        public Amount(string value, CurrencyCode currency)
        {
            this.value = decimal.Parse(value, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture);
            this.currency = currency;
        }
    }

    public class Quantity
    {
        private readonly decimal value;
        private readonly UnitOfMeasurement unit;
        public Quantity(int value, UnitOfMeasurement unit) { this.value = value; this.unit = unit; }
    }
}

namespace io.konik.zugferd.entity
{
    public class Note
    {
        private readonly string content;
        public Note(string content) { this.content = content; }
    }

    public class Header
    {
        private string invoiceNumber, name;
        private DocumentCode code;
        private ZfDate issued;
        private readonly List<Note> notes = new List<Note>();
        public Header setInvoiceNumber(string v) { invoiceNumber = v; return this; }
        public Header setName(string v) { name = v; return this; }
        public Header setCode(DocumentCode v) { code = v; return this; }
        public Header setIssued(ZfDate v) { issued = v; return this; }
        public Header addNote(params Note[] v) { notes.AddRange(v); return this; }
        internal string InvoiceNumber => invoiceNumber;
    }

    public class Address
    {
        private readonly string postcode, lineOne, city;
        private readonly CountryCode country;
        public Address(string postcode, string lineOne, string city, CountryCode country) { this.postcode = postcode; this.lineOne = lineOne; this.city = city; this.country = country; }
    }

    public class TaxRegistration
    {
        private readonly string id;
        private readonly Reference reference;
        public TaxRegistration(string id, Reference reference) { this.id = id; this.reference = reference; }
    }

    public class TradeParty
    {
        private string name;
        private Address address;
        private readonly List<TaxRegistration> taxRegistrations = new List<TaxRegistration>();
        public TradeParty setName(string v) { name = v; return this; }
        public TradeParty setAddress(Address v) { address = v; return this; }
        public TradeParty addTaxRegistrations(params TaxRegistration[] v) { taxRegistrations.AddRange(v); return this; }
        internal string Name => name;
    }

    public class CreditorFinancialAccount
    {
        private readonly string iban;
        public CreditorFinancialAccount(string iban) { this.iban = iban; }
    }

    public class FinancialInstitution
    {
        private readonly string bic;
        public FinancialInstitution(string bic) { this.bic = bic; }
    }

    public class PaymentMeans
    {
        private CreditorFinancialAccount payeeAccount;
        private FinancialInstitution payeeInstitution;
        public PaymentMeans setPayeeAccount(CreditorFinancialAccount v) { payeeAccount = v; return this; }
        public PaymentMeans setPayeeInstitution(FinancialInstitution v) { payeeInstitution = v; return this; }
    }
}

namespace io.konik.zugferd.entity.trade.item
{
    public class Product
    {
        private string name;
        public Product setName(string v) { name = v; return this; }
    }

    public class SpecifiedDelivery
    {
        private readonly Quantity billed;
        public SpecifiedDelivery(Quantity billed) { this.billed = billed; }
    }

    public class Item
    {
        private Product product;
        private SpecifiedDelivery delivery;
        public Item setProduct(Product v) { product = v; return this; }
        public Item setDelivery(SpecifiedDelivery v) { delivery = v; return this; }
    }
}

namespace io.konik.zugferd.entity.trade
{
    public class Agreement
    {
        private TradeParty seller, buyer;
        public Agreement setSeller(TradeParty v) { seller = v; return this; }
        public Agreement setBuyer(TradeParty v) { buyer = v; return this; }
        internal TradeParty Seller => seller;
        internal TradeParty Buyer => buyer;
    }

    public class Delivery
    {
        private readonly ZfDate actualDelivery;
        private TradeParty shipFrom, shipTo;
        public Delivery(ZfDate actualDelivery) { this.actualDelivery = actualDelivery; }
        public Delivery setShipFrom(TradeParty v) { shipFrom = v; return this; }
        public Delivery setShipTo(TradeParty v) { shipTo = v; return this; }
    }

    public class MonetarySummation
    {
        private Amount lineTotal, chargeTotal, allowanceTotal, taxBasisTotal, taxTotal, grandTotal;
        public MonetarySummation setLineTotal(Amount v) { lineTotal = v; return this; }
        public MonetarySummation setChargeTotal(Amount v) { chargeTotal = v; return this; }
        public MonetarySummation setAllowanceTotal(Amount v) { allowanceTotal = v; return this; }
        public MonetarySummation setTaxBasisTotal(Amount v) { taxBasisTotal = v; return this; }
        public MonetarySummation setTaxTotal(Amount v) { taxTotal = v; return this; }
        public MonetarySummation setGrandTotal(Amount v) { grandTotal = v; return this; }
        internal Amount GrandTotal => grandTotal;
    }

    public class Settlement
    {
        private string paymentReference;
        private CurrencyCode currency;
        private MonetarySummation monetarySummation;
        private readonly List<PaymentMeans> paymentMeans = new List<PaymentMeans>();
        public Settlement setPaymentReference(string v) { paymentReference = v; return this; }
        public Settlement setCurrency(CurrencyCode v) { currency = v; return this; }
        public Settlement addPaymentMeans(PaymentMeans v) { paymentMeans.Add(v); return this; }
        public Settlement setMonetarySummation(MonetarySummation v) { monetarySummation = v; return this; }
        internal CurrencyCode Currency => currency;
        internal MonetarySummation Summation => monetarySummation;
    }

    public class Trade
    {
        private Agreement agreement;
        private Delivery delivery;
        private Settlement settlement;
        private readonly List<Item> items = new List<Item>();
        public Trade setAgreement(Agreement v) { agreement = v; return this; }
        public Trade setDelivery(Delivery v) { delivery = v; return this; }
        public Trade setSettlement(Settlement v) { settlement = v; return this; }
        public Trade addItem(Item v) { items.Add(v); return this; }
        internal Agreement Agreement => agreement;
        internal Settlement Settlement => settlement;
    }
}

namespace io.konik.zugferd
{
    /// <summary>Marks the konik assembly (the code hands its assembly to ikvm.runtime.Startup).</summary>
    public class ObjectFactory { }

    public class Invoice
    {
        private readonly ConformanceLevel context;
        private Header header;
        private Trade trade;
        public Invoice(ConformanceLevel context) { this.context = context; }
        public void setHeader(Header v) { header = v; }
        public void setTrade(Trade v) { trade = v; }
        internal Header Header => header;
        internal Trade Trade => trade;

        /// <summary>The invoice as XML: one element per value that was set.</summary>
        internal XElement ToXml() => Element("Invoice", this, 0);

        private static XElement Element(string name, object o, int depth)
        {
            var e = new XElement(name);
            if (depth > 10) return e;
            foreach (FieldInfo f in o.GetType().GetFields(BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public))
            {
                object v = f.GetValue(o);
                string n = char.ToUpperInvariant(f.Name[0]) + f.Name.Substring(1);
                if (v == null) continue;
                if (v is string || v.GetType().IsPrimitive || v is decimal || v is Enum || v is CountryCode || v is CurrencyCode)
                    e.Add(new XElement(n, Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture).TrimStart('_')));
                else if (v is java.util.Date date) e.Add(new XElement(n, date.Value.ToString("yyyy-MM-dd")));
                else if (v is IEnumerable list) foreach (object x in list) e.Add(Element(n, x, depth + 1));
                else e.Add(Element(n, v, depth + 1));
            }
            return e;
        }
    }
}

namespace io.konik
{
    public class PdfHandler
    {
        /// <summary>Writes the PDF to output and the invoice XML to "&lt;output file&gt;.ZUGFeRD-invoice.xml".</summary>
        public void appendInvoice(Invoice invoice, java.io.InputStream input, java.io.OutputStream output)
        {
            if (invoice == null) throw new ArgumentNullException(nameof(invoice));
            input.Stream.CopyTo(output.Stream);
            output.Stream.Flush();
            if (output.Path != null) invoice.ToXml().Save(output.Path + ".ZUGFeRD-invoice.xml");
        }
    }
}

namespace io.konik.validation
{
    public class InvoiceValidator
    {
        private sealed class Violation : javax.validation.ConstraintViolation
        {
            private readonly string message;
            public Violation(string message) { this.message = message; }
            public string getMessage() => message;
        }

        /// <summary>The missing parts a BASIC invoice needs (header with number, seller, buyer, currency, grand total).</summary>
        public java.util.Set validate(Invoice invoice)
        {
            var set = new java.util.HashSet();
            void Need(bool ok, string what) { if (!ok) set.Items.Add(new Violation(what + " may not be null")); }
            Need(invoice.Header != null, "header");
            Need(!string.IsNullOrEmpty(invoice.Header?.InvoiceNumber), "header.invoiceNumber");
            Need(invoice.Trade != null, "trade");
            Need(invoice.Trade?.Agreement?.Seller != null, "trade.agreement.seller");
            Need(invoice.Trade?.Agreement?.Buyer != null, "trade.agreement.buyer");
            Need(invoice.Trade?.Settlement?.Currency != null, "trade.settlement.currency");
            Need(invoice.Trade?.Settlement?.Summation?.GrandTotal != null, "trade.settlement.monetarySummation.grandTotal");
            return set;
        }
    }
}
