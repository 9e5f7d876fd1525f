namespace altatec {
    internal partial class Icons {
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon ie {
            get {
                object obj = ResourceManager.GetObject("ie", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon ihr_programm {
            get {
                object obj = ResourceManager.GetObject("ihr_programm", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon il {
            get {
                object obj = ResourceManager.GetObject("il", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon im {
            get {
                object obj = ResourceManager.GetObject("im", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap image_1 {
            get {
                object obj = ResourceManager.GetObject("image_1", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap image_2 {
            get {
                object obj = ResourceManager.GetObject("image_2", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap images {
            get {
                object obj = ResourceManager.GetObject("images", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon import {
            get {
                object obj = ResourceManager.GetObject("import", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap inbox {
            get {
                object obj = ResourceManager.GetObject("inbox", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap inbox_32 {
            get {
                object obj = ResourceManager.GetObject("inbox_32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap indentdecrease16 {
            get {
                object obj = ResourceManager.GetObject("indentdecrease16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap indentdecrease161 {
            get {
                object obj = ResourceManager.GetObject("indentdecrease161", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap indentincrease16 {
            get {
                object obj = ResourceManager.GetObject("indentincrease16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon inet_favos {
            get {
                object obj = ResourceManager.GetObject("inet_favos", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon info {
            get {
                object obj = ResourceManager.GetObject("info", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon info_db {
            get {
                object obj = ResourceManager.GetObject("info_db", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon info_small {
            get {
                object obj = ResourceManager.GetObject("info_small", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon interesse {
            get {
                object obj = ResourceManager.GetObject("interesse", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon internet {
            get {
                object obj = ResourceManager.GetObject("internet", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon internet_small {
            get {
                object obj = ResourceManager.GetObject("internet_small", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap invisiblechars16 {
            get {
                object obj = ResourceManager.GetObject("invisiblechars16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon io {
            get {
                object obj = ResourceManager.GetObject("io", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap iPhone_icon {
            get {
                object obj = ResourceManager.GetObject("iPhone_icon", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap ipod {
            get {
                object obj = ResourceManager.GetObject("ipod", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap ipod_cast {
            get {
                object obj = ResourceManager.GetObject("ipod_cast", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon iq {
            get {
                object obj = ResourceManager.GetObject("iq", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon ir {
            get {
                object obj = ResourceManager.GetObject("ir", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon it {
            get {
                object obj = ResourceManager.GetObject("it", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap italic16 {
            get {
                object obj = ResourceManager.GetObject("italic16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon je {
            get {
                object obj = ResourceManager.GetObject("je", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon jm {
            get {
                object obj = ResourceManager.GetObject("jm", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon jo {
            get {
                object obj = ResourceManager.GetObject("jo", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap joystick {
            get {
                object obj = ResourceManager.GetObject("joystick", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon jp {
            get {
                object obj = ResourceManager.GetObject("jp", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon kalender {
            get {
                object obj = ResourceManager.GetObject("kalender", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon kassenbuch {
            get {
                object obj = ResourceManager.GetObject("kassenbuch", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon ke {
            get {
                object obj = ResourceManager.GetObject("ke", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap key {
            get {
                object obj = ResourceManager.GetObject("key", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap keyboard {
            get {
                object obj = ResourceManager.GetObject("keyboard", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon kg {
            get {
                object obj = ResourceManager.GetObject("kg", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon kh {
            get {
                object obj = ResourceManager.GetObject("kh", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon ki {
            get {
                object obj = ResourceManager.GetObject("ki", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon kiste {
            get {
                object obj = ResourceManager.GetObject("kiste", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon km {
            get {
                object obj = ResourceManager.GetObject("km", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon km_abrechnung {
            get {
                object obj = ResourceManager.GetObject("km_abrechnung", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon kn {
            get {
                object obj = ResourceManager.GetObject("kn", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon konfig {
            get {
                object obj = ResourceManager.GetObject("konfig", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon konfig_assistent {
            get {
                object obj = ResourceManager.GetObject("konfig_assistent", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon kontakt {
            get {
                object obj = ResourceManager.GetObject("kontakt", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon kontakte_termine {
            get {
                object obj = ResourceManager.GetObject("kontakte_termine", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap kopf {
            get {
                object obj = ResourceManager.GetObject("kopf", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon kopf1 {
            get {
                object obj = ResourceManager.GetObject("kopf1", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon kopieren {
            get {
                object obj = ResourceManager.GetObject("kopieren", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon kopieren2 {
            get {
                object obj = ResourceManager.GetObject("kopieren2", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon kp {
            get {
                object obj = ResourceManager.GetObject("kp", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon kr {
            get {
                object obj = ResourceManager.GetObject("kr", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon kw {
            get {
                object obj = ResourceManager.GetObject("kw", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon ky {
            get {
                object obj = ResourceManager.GetObject("ky", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon kz {
            get {
                object obj = ResourceManager.GetObject("kz", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon la {
            get {
                object obj = ResourceManager.GetObject("la", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon ladenkasse {
            get {
                object obj = ResourceManager.GetObject("ladenkasse", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon laufkarte {
            get {
                object obj = ResourceManager.GetObject("laufkarte", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap layer_treansparent {
            get {
                object obj = ResourceManager.GetObject("layer_treansparent", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap layers {
            get {
                object obj = ResourceManager.GetObject("layers", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap layout {
            get {
                object obj = ResourceManager.GetObject("layout", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap layout_header_footer_3 {
            get {
                object obj = ResourceManager.GetObject("layout_header_footer_3", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap layout_header_footer_3_mix {
            get {
                object obj = ResourceManager.GetObject("layout_header_footer_3_mix", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap layout_join {
            get {
                object obj = ResourceManager.GetObject("layout_join", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap layout_join_vertical {
            get {
                object obj = ResourceManager.GetObject("layout_join_vertical", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap layout_select {
            get {
                object obj = ResourceManager.GetObject("layout_select", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap layout_select_content {
            get {
                object obj = ResourceManager.GetObject("layout_select_content", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap layout_select_footer {
            get {
                object obj = ResourceManager.GetObject("layout_select_footer", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap layout_select_sidebar {
            get {
                object obj = ResourceManager.GetObject("layout_select_sidebar", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap layout_split {
            get {
                object obj = ResourceManager.GetObject("layout_split", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap layout_split_vertical {
            get {
                object obj = ResourceManager.GetObject("layout_split_vertical", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon lb {
            get {
                object obj = ResourceManager.GetObject("lb", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon lc {
            get {
                object obj = ResourceManager.GetObject("lc", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon leer {
            get {
                object obj = ResourceManager.GetObject("leer", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon letzte_nummer {
            get {
                object obj = ResourceManager.GetObject("letzte_nummer", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon li {
            get {
                object obj = ResourceManager.GetObject("li", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap lifebuoy {
            get {
                object obj = ResourceManager.GetObject("lifebuoy", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap lightbulb {
            get {
                object obj = ResourceManager.GetObject("lightbulb", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap lightbulb_off {
            get {
                object obj = ResourceManager.GetObject("lightbulb_off", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap lightning {
            get {
                object obj = ResourceManager.GetObject("lightning", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap link {
            get {
                object obj = ResourceManager.GetObject("link", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap link_break {
            get {
                object obj = ResourceManager.GetObject("link_break", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon liqui {
            get {
                object obj = ResourceManager.GetObject("liqui", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon lk {
            get {
                object obj = ResourceManager.GetObject("lk", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap lock_unlock {
            get {
                object obj = ResourceManager.GetObject("lock_unlock", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon löschen {
            get {
                object obj = ResourceManager.GetObject("löschen", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon löschen_small {
            get {
                object obj = ResourceManager.GetObject("löschen_small", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon löschen_small2 {
            get {
                object obj = ResourceManager.GetObject("löschen_small2", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon löschen2 {
            get {
                object obj = ResourceManager.GetObject("löschen2", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon lr {
            get {
                object obj = ResourceManager.GetObject("lr", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon ls {
            get {
                object obj = ResourceManager.GetObject("ls", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon lt {
            get {
                object obj = ResourceManager.GetObject("lt", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon lu {
            get {
                object obj = ResourceManager.GetObject("lu", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon lupe_small {
            get {
                object obj = ResourceManager.GetObject("lupe_small", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon lupe_small2 {
            get {
                object obj = ResourceManager.GetObject("lupe_small2", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon lv {
            get {
                object obj = ResourceManager.GetObject("lv", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon ly {
            get {
                object obj = ResourceManager.GetObject("ly", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon M3 {
            get {
                object obj = ResourceManager.GetObject("M3", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon ma {
            get {
                object obj = ResourceManager.GetObject("ma", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap magnet {
            get {
                object obj = ResourceManager.GetObject("magnet", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap magnifier {
            get {
                object obj = ResourceManager.GetObject("magnifier", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap magnifier_zoom_in {
            get {
                object obj = ResourceManager.GetObject("magnifier_zoom_in", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap Mail_icon {
            get {
                object obj = ResourceManager.GetObject("Mail_icon", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap male {
            get {
                object obj = ResourceManager.GetObject("male", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap male1 {
            get {
                object obj = ResourceManager.GetObject("male1", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon man1 {
            get {
                object obj = ResourceManager.GetObject("man1", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon man2 {
            get {
                object obj = ResourceManager.GetObject("man2", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon man3 {
            get {
                object obj = ResourceManager.GetObject("man3", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mandantenverwaltung {
            get {
                object obj = ResourceManager.GetObject("mandantenverwaltung", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mann {
            get {
                object obj = ResourceManager.GetObject("mann", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mannfrau {
            get {
                object obj = ResourceManager.GetObject("mannfrau", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap map {
            get {
                object obj = ResourceManager.GetObject("map", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap marker {
            get {
                object obj = ResourceManager.GetObject("marker", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mc {
            get {
                object obj = ResourceManager.GetObject("mc", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon md {
            get {
                object obj = ResourceManager.GetObject("md", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon me {
            get {
                object obj = ResourceManager.GetObject("me", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap medal_bronze_1 {
            get {
                object obj = ResourceManager.GetObject("medal_bronze_1", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap medal_gold_1 {
            get {
                object obj = ResourceManager.GetObject("medal_gold_1", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap media_player_small_blue {
            get {
                object obj = ResourceManager.GetObject("media_player_small_blue", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon menu_config {
            get {
                object obj = ResourceManager.GetObject("menu_config", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon message {
            get {
                object obj = ResourceManager.GetObject("message", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mf {
            get {
                object obj = ResourceManager.GetObject("mf", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mg {
            get {
                object obj = ResourceManager.GetObject("mg", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mh {
            get {
                object obj = ResourceManager.GetObject("mh", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap microphone {
            get {
                object obj = ResourceManager.GetObject("microphone", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon minimieren {
            get {
                object obj = ResourceManager.GetObject("minimieren", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mk {
            get {
                object obj = ResourceManager.GetObject("mk", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon ml {
            get {
                object obj = ResourceManager.GetObject("ml", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mm {
            get {
                object obj = ResourceManager.GetObject("mm", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mn {
            get {
                object obj = ResourceManager.GetObject("mn", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mo {
            get {
                object obj = ResourceManager.GetObject("mo", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap mobile_phone {
            get {
                object obj = ResourceManager.GetObject("mobile_phone", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap money {
            get {
                object obj = ResourceManager.GetObject("money", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap money_dollar {
            get {
                object obj = ResourceManager.GetObject("money_dollar", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap money_euro {
            get {
                object obj = ResourceManager.GetObject("money_euro", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap money_pound {
            get {
                object obj = ResourceManager.GetObject("money_pound", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap money_yen {
            get {
                object obj = ResourceManager.GetObject("money_yen", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap monitor {
            get {
                object obj = ResourceManager.GetObject("monitor", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon montageplanung {
            get {
                object obj = ResourceManager.GetObject("montageplanung", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap mouse {
            get {
                object obj = ResourceManager.GetObject("mouse", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mp {
            get {
                object obj = ResourceManager.GetObject("mp", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mq {
            get {
                object obj = ResourceManager.GetObject("mq", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mr {
            get {
                object obj = ResourceManager.GetObject("mr", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon ms {
            get {
                object obj = ResourceManager.GetObject("ms", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mt {
            get {
                object obj = ResourceManager.GetObject("mt", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mu {
            get {
                object obj = ResourceManager.GetObject("mu", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap multilevellist16 {
            get {
                object obj = ResourceManager.GetObject("multilevellist16", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap music {
            get {
                object obj = ResourceManager.GetObject("music", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap music_beam {
            get {
                object obj = ResourceManager.GetObject("music_beam", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mv {
            get {
                object obj = ResourceManager.GetObject("mv", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mw {
            get {
                object obj = ResourceManager.GetObject("mw", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mx {
            get {
                object obj = ResourceManager.GetObject("mx", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon my {
            get {
                object obj = ResourceManager.GetObject("my", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon mz {
            get {
                object obj = ResourceManager.GetObject("mz", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon na {
            get {
                object obj = ResourceManager.GetObject("na", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon na1 {
            get {
                object obj = ResourceManager.GetObject("na1", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon na2 {
            get {
                object obj = ResourceManager.GetObject("na2", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon nc {
            get {
                object obj = ResourceManager.GetObject("nc", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon ne {
            get {
                object obj = ResourceManager.GetObject("ne", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon nein {
            get {
                object obj = ResourceManager.GetObject("nein", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon net_send {
            get {
                object obj = ResourceManager.GetObject("net_send", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon neu_verschiedene {
            get {
                object obj = ResourceManager.GetObject("neu_verschiedene", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap neutral {
            get {
                object obj = ResourceManager.GetObject("neutral", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap newdocument32 {
            get {
                object obj = ResourceManager.GetObject("newdocument32", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized resource of type System.Drawing.Bitmap.
        /// </summary>
        internal static System.Drawing.Bitmap newspaper {
            get {
                object obj = ResourceManager.GetObject("newspaper", resourceCulture);
                return ((System.Drawing.Bitmap)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon next {
            get {
                object obj = ResourceManager.GetObject("next", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon next_small {
            get {
                object obj = ResourceManager.GetObject("next_small", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
        
        /// <summary>
        ///   Looks up a localized static property.
        /// </summary>
        internal static global::System.Drawing.Icon next22 {
            get {
                object obj = ResourceManager.GetObject("next22", resourceCulture);
                return ((global::System.Drawing.Icon)(obj));
            }
        }
    }
}
