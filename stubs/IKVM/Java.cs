// Stand-in for the IKVM runtime and the Java class library types that the konik code is called with
// (java.io streams, java.util.Date/Set, javax.validation, commons-lang DateUtils, neovisionaries i18n codes,
// ikvm.runtime.Startup), over .NET types.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace ikvm.runtime
{
    public static class Startup
    {
        /// <summary>Registers an assembly for class lookups by name; .NET resolves the konik types itself.</summary>
        public static void addBootClassPathAssembly(System.Reflection.Assembly assembly)
        {
            if (assembly == null) throw new ArgumentNullException(nameof(assembly));
        }
    }
}

namespace java.io
{
    public abstract class InputStream
    {
        internal abstract System.IO.Stream Stream { get; }
        public void close() => Stream.Dispose();
    }

    public abstract class OutputStream
    {
        internal abstract System.IO.Stream Stream { get; }
        internal virtual string Path => null;
        public void close() => Stream.Dispose();
    }

    public class FileInputStream : InputStream
    {
        private readonly System.IO.FileStream stream;
        public FileInputStream(string name) { stream = new System.IO.FileStream(name, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite); }
        internal override System.IO.Stream Stream => stream;
    }

    /// <summary>Opening truncates the file; writes go straight to the file (Java's stream is unbuffered).</summary>
    public class FileOutputStream : OutputStream
    {
        private readonly System.IO.FileStream stream;
        private readonly string path;
        public FileOutputStream(string name) { path = name; stream = new System.IO.FileStream(name, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.ReadWrite, 1); }
        internal override System.IO.Stream Stream => stream;
        internal override string Path => path;
    }
}

namespace java.util
{
    public class Date
    {
        internal DateTime Value;
        public Date() { Value = DateTime.Now; }
        public Date(Date d) { Value = d.Value; }
        internal Date(DateTime value) { Value = value; }
        public override string ToString() => Value.ToString("ddd MMM dd HH:mm:ss yyyy", CultureInfo.InvariantCulture);
    }

    public interface Set
    {
        int size();
        object[] toArray();
    }

    internal sealed class HashSet : Set
    {
        internal readonly List<object> Items = new List<object>();
        public int size() => Items.Count;
        public object[] toArray() => Items.ToArray();
    }
}

namespace javax.validation
{
    public interface ConstraintViolation
    {
        string getMessage();
    }
}

namespace org.apache.commons.lang3.time
{
    public static class DateUtils
    {
        public static java.util.Date addMonths(java.util.Date date, int amount) =>
            new java.util.Date(date.Value.AddMonths(amount));
    }
}

namespace com.neovisionaries.i18n
{
    /// <summary>ISO 3166-1 alpha-2 country code.</summary>
    public sealed class CountryCode
    {
        private CountryCode(string code) { Code = code; }
        internal string Code { get; }
        public static readonly CountryCode DE = new CountryCode("DE");

        /// <summary>The country for an alpha-2 code (any case), or Nothing when no country has it.</summary>
        public static CountryCode getByCode(string code)
        {
            if (code == null || code.Trim().Length != 2) return null;
            try { return new CountryCode(new RegionInfo(code.Trim()).TwoLetterISORegionName.ToUpperInvariant()); }
            catch (ArgumentException) { return null; }
        }

        public override string ToString() => Code;
    }

    /// <summary>ISO 4217 currency code.</summary>
    public sealed class CurrencyCode
    {
        private static readonly HashSet<string> Known = new HashSet<string>(
            CultureInfo.GetCultures(CultureTypes.SpecificCultures).Select(c => { try { return new RegionInfo(c.Name).ISOCurrencySymbol; } catch (ArgumentException) { return null; } })
                .Where(s => s != null));

        private CurrencyCode(string code) { Code = code; }
        internal string Code { get; }

        /// <summary>The currency for a code in any case, or Nothing when no currency has it.</summary>
        public static CurrencyCode getByCodeIgnoreCase(string code)
        {
            string c = (code ?? "").Trim().ToUpperInvariant();
            return Known.Contains(c) ? new CurrencyCode(c) : null;
        }

        public override string ToString() => Code;
    }
}
