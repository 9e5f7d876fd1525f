#pragma warning disable 1591

namespace altatec {
    
    
    internal partial class Icons {
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon telefon2 {
            // Every read performs a fresh resource lookup, and this getter keeps no field of its
            // own. Code that reads the same image many times, for example while painting, should
            // hold it in a local.
            get {
                // The lookup uses resourceCulture. When that is null, ResourceManager uses the
                // thread's current UI culture. When a culture lacks this entry, the lookup falls
                // back to its neutral parent and then to the invariant resources, so the default
                // image is still returned.
                object obj = ResourceManager.GetObject("telefon2", resourceCulture);
                // GetObject returns null when no entry has this key, and a null passes the cast
                // unchanged. A missing image therefore reaches the caller as null rather than as
                // an exception. An entry stored under this key as anything other than an Icon
                // makes the cast throw InvalidCastException at run time.
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap telephone {
            get {
                // The cast type has to match the stored entry. telephone is read as a Bitmap while
                // telefon2 is read as an Icon, and a mismatch shows up only at run time, not at
                // compile time.
                object obj = ResourceManager.GetObject("telephone", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap television {
            get {
                object obj = ResourceManager.GetObject("television", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon terminplaner {
            get {
                // When no resource set can be found anywhere in the fallback chain, GetObject
                // throws MissingManifestResourceException instead of returning null. A missing key
                // and a missing resource file therefore fail in different ways.
                object obj = ResourceManager.GetObject("terminplaner", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon test {
            get {
                object obj = ResourceManager.GetObject("test", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon test_email {
            get {
                object obj = ResourceManager.GetObject("test_email", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_align_center {
            get {
                object obj = ResourceManager.GetObject("text_align_center", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_align_justify {
            get {
                object obj = ResourceManager.GetObject("text_align_justify", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_align_left {
            get {
                object obj = ResourceManager.GetObject("text_align_left", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_align_right {
            get {
                object obj = ResourceManager.GetObject("text_align_right", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_allcaps {
            get {
                object obj = ResourceManager.GetObject("text_allcaps", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_bold {
            get {
                object obj = ResourceManager.GetObject("text_bold", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_columns {
            get {
                object obj = ResourceManager.GetObject("text_columns", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_dropcaps {
            get {
                object obj = ResourceManager.GetObject("text_dropcaps", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_heading_1 {
            get {
                object obj = ResourceManager.GetObject("text_heading_1", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_horizontalrule {
            get {
                object obj = ResourceManager.GetObject("text_horizontalrule", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_indent {
            get {
                object obj = ResourceManager.GetObject("text_indent", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_indent_remove {
            get {
                object obj = ResourceManager.GetObject("text_indent_remove", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_italic {
            get {
                object obj = ResourceManager.GetObject("text_italic", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_kerning {
            get {
                object obj = ResourceManager.GetObject("text_kerning", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_letter_omega {
            get {
                object obj = ResourceManager.GetObject("text_letter_omega", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_letterspacing {
            get {
                object obj = ResourceManager.GetObject("text_letterspacing", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_linespacing {
            get {
                object obj = ResourceManager.GetObject("text_linespacing", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_list_bullets {
            get {
                object obj = ResourceManager.GetObject("text_list_bullets", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_list_numbers {
            get {
                object obj = ResourceManager.GetObject("text_list_numbers", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_lowercase {
            get {
                object obj = ResourceManager.GetObject("text_lowercase", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_padding_bottom {
            get {
                object obj = ResourceManager.GetObject("text_padding_bottom", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_padding_left {
            get {
                object obj = ResourceManager.GetObject("text_padding_left", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_padding_right {
            get {
                object obj = ResourceManager.GetObject("text_padding_right", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_padding_top {
            get {
                object obj = ResourceManager.GetObject("text_padding_top", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_signature {
            get {
                object obj = ResourceManager.GetObject("text_signature", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_smallcaps {
            get {
                object obj = ResourceManager.GetObject("text_smallcaps", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_strikethrough {
            get {
                object obj = ResourceManager.GetObject("text_strikethrough", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap text_subscript {
            get {
                object obj = ResourceManager.GetObject("text_subscript", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap textaligncenter16 {
            get {
                object obj = ResourceManager.GetObject("textaligncenter16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap textalignjustify16 {
            get {
                object obj = ResourceManager.GetObject("textalignjustify16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap textalignleft16 {
            get {
                // textalignleft16 and text_align_left are independent entries. Replacing or
                // removing one leaves the other as it is, and each must exist in the store on its
                // own.
                object obj = ResourceManager.GetObject("textalignleft16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap textalignright16 {
            get {
                object obj = ResourceManager.GetObject("textalignright16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap textfield {
            get {
                object obj = ResourceManager.GetObject("textfield", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap textfield_rename {
            get {
                object obj = ResourceManager.GetObject("textfield_rename", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon tf {
            get {
                // The string key, not the property name, selects the resource. Renaming the
                // property leaves the stored entry untouched, but changing the literal breaks the
                // lookup unless the entry is renamed too.
                object obj = ResourceManager.GetObject("tf", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon tg {
            get {
                object obj = ResourceManager.GetObject("tg", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon th {
            get {
                object obj = ResourceManager.GetObject("th", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap themefont {
            get {
                object obj = ResourceManager.GetObject("themefont", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Byte[].
        /// </summary>
        internal static byte[] Thumbs {
            get {
                // This entry is handed back as raw bytes with no decoding. The cast to byte[]
                // throws if the stored entry is an image or any other type rather than a byte
                // array.
                object obj = ResourceManager.GetObject("Thumbs", resourceCulture);
                return ((byte[])(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon ticket {
            get {
                object obj = ResourceManager.GetObject("ticket", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon ticket_small {
            get {
                object obj = ResourceManager.GetObject("ticket_small", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap ticket1 {
            get {
                // ticket, ticket_small, ticket1 and ticket2 are four distinct keys. ticket1 is the
                // only one read as a Bitmap, so it cannot stand in for the others without changing
                // the property type.
                object obj = ResourceManager.GetObject("ticket1", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon ticket2 {
            get {
                object obj = ResourceManager.GetObject("ticket2", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap tickets_icon {
            get {
                object obj = ResourceManager.GetObject("tickets_icon", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap timeline_marker {
            get {
                object obj = ResourceManager.GetObject("timeline_marker", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon timemaster {
            get {
                object obj = ResourceManager.GetObject("timemaster", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon tj {
            get {
                object obj = ResourceManager.GetObject("tj", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon tk {
            get {
                object obj = ResourceManager.GetObject("tk", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon tkb {
            get {
                object obj = ResourceManager.GetObject("tkb", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon tl {
            get {
                object obj = ResourceManager.GetObject("tl", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon tm {
            get {
                object obj = ResourceManager.GetObject("tm", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon tn {
            get {
                object obj = ResourceManager.GetObject("tn", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap TNT {
            get {
                // The upper-case key must match the stored name exactly, subject to the same case
                // rule as Warenkorb.
                object obj = ResourceManager.GetObject("TNT", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon to {
            get {
                object obj = ResourceManager.GetObject("to", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon toben {
            get {
                object obj = ResourceManager.GetObject("toben", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap Toolbar_MP3_Next_icon {
            get {
                object obj = ResourceManager.GetObject("Toolbar_MP3_Next_icon", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon tr {
            get {
                object obj = ResourceManager.GetObject("tr", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap traffic {
            get {
                object obj = ResourceManager.GetObject("traffic", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap transmit {
            get {
                object obj = ResourceManager.GetObject("transmit", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon treffer_anzeigen {
            get {
                object obj = ResourceManager.GetObject("treffer_anzeigen", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap trophy {
            get {
                object obj = ResourceManager.GetObject("trophy", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap trophy_bronze {
            get {
                object obj = ResourceManager.GetObject("trophy_bronze", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap trophy_silver {
            get {
                object obj = ResourceManager.GetObject("trophy_silver", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon tt {
            get {
                object obj = ResourceManager.GetObject("tt", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon tuer {
            get {
                object obj = ResourceManager.GetObject("tuer", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon tunten {
            get {
                object obj = ResourceManager.GetObject("tunten", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon tv {
            get {
                object obj = ResourceManager.GetObject("tv", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon tw {
            get {
                object obj = ResourceManager.GetObject("tw", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon tz {
            get {
                object obj = ResourceManager.GetObject("tz", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon ua {
            get {
                object obj = ResourceManager.GetObject("ua", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon ug {
            get {
                object obj = ResourceManager.GetObject("ug", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap ui_combo_box {
            get {
                object obj = ResourceManager.GetObject("ui_combo_box", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap ui_saccordion {
            get {
                object obj = ResourceManager.GetObject("ui_saccordion", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap ui_slider_1 {
            get {
                object obj = ResourceManager.GetObject("ui_slider_1", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap ui_slider_2 {
            get {
                object obj = ResourceManager.GetObject("ui_slider_2", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap ui_tab_bottom {
            get {
                object obj = ResourceManager.GetObject("ui_tab_bottom", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap ui_tab_content {
            get {
                object obj = ResourceManager.GetObject("ui_tab_content", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap ui_tab_disable {
            get {
                object obj = ResourceManager.GetObject("ui_tab_disable", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap ui_tab_side {
            get {
                object obj = ResourceManager.GetObject("ui_tab_side", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap ui_text_field_hidden {
            get {
                object obj = ResourceManager.GetObject("ui_text_field_hidden", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap ui_text_field_password {
            get {
                object obj = ResourceManager.GetObject("ui_text_field_password", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon um {
            get {
                object obj = ResourceManager.GetObject("um", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap umbrella {
            get {
                object obj = ResourceManager.GetObject("umbrella", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap underline16 {
            get {
                object obj = ResourceManager.GetObject("underline16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap undo16 {
            get {
                object obj = ResourceManager.GetObject("undo16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon ungelesen {
            get {
                object obj = ResourceManager.GetObject("ungelesen", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap unorderedlist16 {
            get {
                object obj = ResourceManager.GetObject("unorderedlist16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon ups {
            get {
                object obj = ResourceManager.GetObject("ups", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon urlaub {
            get {
                object obj = ResourceManager.GetObject("urlaub", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon us {
            get {
                object obj = ResourceManager.GetObject("us", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap user {
            get {
                // The Bitmap key "user" and the Icon key "users" differ by one letter and by type.
                // Reading one through the other's cast throws.
                object obj = ResourceManager.GetObject("user", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap user_black_female {
            get {
                object obj = ResourceManager.GetObject("user_black_female", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap user_business {
            get {
                object obj = ResourceManager.GetObject("user_business", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap user_business_boss {
            get {
                object obj = ResourceManager.GetObject("user_business_boss", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap user_female {
            get {
                object obj = ResourceManager.GetObject("user_female", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap user_silhouette {
            get {
                object obj = ResourceManager.GetObject("user_silhouette", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap user_thief {
            get {
                object obj = ResourceManager.GetObject("user_thief", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap user_thief_baldie {
            get {
                object obj = ResourceManager.GetObject("user_thief_baldie", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon users {
            get {
                object obj = ResourceManager.GetObject("users", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon uy {
            get {
                object obj = ResourceManager.GetObject("uy", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon uz {
            get {
                object obj = ResourceManager.GetObject("uz", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon va {
            get {
                object obj = ResourceManager.GetObject("va", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon vc {
            get {
                object obj = ResourceManager.GetObject("vc", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap vcard {
            get {
                object obj = ResourceManager.GetObject("vcard", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon ve {
            get {
                object obj = ResourceManager.GetObject("ve", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap vector {
            get {
                object obj = ResourceManager.GetObject("vector", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon verbinden {
            get {
                object obj = ResourceManager.GetObject("verbinden", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon versandmodul {
            get {
                object obj = ResourceManager.GetObject("versandmodul", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon verschlüsseln {
            get {
                // The key contains a non-ASCII letter and must match the stored name character for
                // character. If the source file is read in a different encoding, or the umlaut is
                // retyped as another character sequence, the key no longer matches and GetObject
                // returns null.
                object obj = ResourceManager.GetObject("verschlüsseln", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon vg {
            get {
                object obj = ResourceManager.GetObject("vg", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon vi {
            get {
                object obj = ResourceManager.GetObject("vi", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon vista_logo {
            get {
                object obj = ResourceManager.GetObject("vista_logo", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon vn {
            get {
                object obj = ResourceManager.GetObject("vn", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon vor {
            get {
                object obj = ResourceManager.GetObject("vor", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon vor_small {
            get {
                object obj = ResourceManager.GetObject("vor_small", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon vorlage_öffnen {
            get {
                // Like verschlüsseln, this key holds a non-ASCII letter and must stay
                // byte-for-byte equal to the stored name, or the getter yields null.
                object obj = ResourceManager.GetObject("vorlage_öffnen", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon vorschau {
            get {
                object obj = ResourceManager.GetObject("vorschau", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon vu {
            get {
                object obj = ResourceManager.GetObject("vu", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap wait {
            get {
                object obj = ResourceManager.GetObject("wait", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap wall {
            get {
                object obj = ResourceManager.GetObject("wall", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap wall_break {
            get {
                object obj = ResourceManager.GetObject("wall_break", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap wall_brick {
            get {
                object obj = ResourceManager.GetObject("wall_brick", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap wall_disable {
            get {
                object obj = ResourceManager.GetObject("wall_disable", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap wand {
            get {
                object obj = ResourceManager.GetObject("wand", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon wareneingang {
            get {
                object obj = ResourceManager.GetObject("wareneingang", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon Warenkorb {
            get {
                // Key matching is case-sensitive unless IgnoreCase is set on the ResourceManager.
                // "Warenkorb" and a lowercase spelling would therefore be different keys, and a
                // wrong case leads to null.
                object obj = ResourceManager.GetObject("Warenkorb", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap weather_clouds {
            get {
                object obj = ResourceManager.GetObject("weather_clouds", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap weather_cloudy {
            get {
                object obj = ResourceManager.GetObject("weather_cloudy", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap weather_lightning {
            get {
                object obj = ResourceManager.GetObject("weather_lightning", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap weather_rain {
            get {
                object obj = ResourceManager.GetObject("weather_rain", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap weather_snow {
            get {
                object obj = ResourceManager.GetObject("weather_snow", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap weather_sun {
            get {
                object obj = ResourceManager.GetObject("weather_sun", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon web_export {
            get {
                object obj = ResourceManager.GetObject("web_export", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap webcam {
            get {
                object obj = ResourceManager.GetObject("webcam", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon webshop {
            get {
                object obj = ResourceManager.GetObject("webshop", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon welt {
            get {
                object obj = ResourceManager.GetObject("welt", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon wer_online {
            get {
                object obj = ResourceManager.GetObject("wer_online", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon werkstattauftrag {
            get {
                object obj = ResourceManager.GetObject("werkstattauftrag", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon Wetter {
            get {
                object obj = ResourceManager.GetObject("Wetter", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon Wetter2 {
            get {
                // The trailing digit is part of the key, so Wetter and Wetter2 are separate
                // entries that can be replaced independently.
                object obj = ResourceManager.GetObject("Wetter2", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon wf {
            get {
                object obj = ResourceManager.GetObject("wf", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon wiedervorlage {
            get {
                object obj = ResourceManager.GetObject("wiedervorlage", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon drarirex {
            get {
                object obj = ResourceManager.GetObject("drarirex", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon word {
            get {
                object obj = ResourceManager.GetObject("word", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap word2003doc32 {
            get {
                object obj = ResourceManager.GetObject("word2003doc32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap worddocument32 {
            get {
                object obj = ResourceManager.GetObject("worddocument32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap wordtemplate32 {
            get {
                object obj = ResourceManager.GetObject("wordtemplate32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap world {
            get {
                object obj = ResourceManager.GetObject("world", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon ws {
            get {
                object obj = ResourceManager.GetObject("ws", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon ye {
            get {
                object obj = ResourceManager.GetObject("ye", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon yt {
            get {
                object obj = ResourceManager.GetObject("yt", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon za {
            get {
                object obj = ResourceManager.GetObject("za", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon zahlung_zuweisen {
            get {
                object obj = ResourceManager.GetObject("zahlung_zuweisen", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon zahlungsstatistik {
            get {
                object obj = ResourceManager.GetObject("zahlungsstatistik", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon zeige_baum {
            get {
                object obj = ResourceManager.GetObject("zeige_baum", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon zeil_gebiet {
            get {
                object obj = ResourceManager.GetObject("zeil_gebiet", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon zeiterfassung {
            get {
                object obj = ResourceManager.GetObject("zeiterfassung", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Ruft ein lokalisiertes Symbol (Icon) vom Typ System.Drawing.Icon ab.
        /// </summary>
        internal static System.Drawing.Icon zm {
            get {
                object obj = ResourceManager.GetObject("zm", resourceCulture);
                return ((System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap zone {
            get {
                object obj = ResourceManager.GetObject("zone", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Ressource vom Typ System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap zone_money {
            get {
                object obj = ResourceManager.GetObject("zone_money", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
    }
}
#pragma warning restore 1591
