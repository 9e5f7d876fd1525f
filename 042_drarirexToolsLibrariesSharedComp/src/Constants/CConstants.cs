using System;

namespace drarirex.Tools.Libraries.SharedComponents.Constants
{
    /// <summary>
    /// Tags of the callings (credit transfers, pain.001) as they appear in the pain files.
    /// </summary>
    public static class CCalling
    {
        /// <summary>Tag start of pain.001.001.02</summary>
        public const String c_sTagStartV2 = "<pain.001.001.02>";
        /// <summary>Tag start of pain.001.002.02</summary>
        public const String c_sTagStartV3 = "<pain.001.001.02>";
        /// <summary>Tag start of pain.001.002.03: the message name from the last letter of "Cstmr" on,
        /// so its first two bytes ("rC") tell it from a direct debit ("rD")</summary>
        public const String c_sTagStartV4 = "rCdtTrfInitn>";
        /// <summary>Tag start of pain.001.003.03, as for pain.001.002.03</summary>
        public const String c_sTagStartV5 = "rCdtTrfInitn>";
    }

    /// <summary>
    /// Tags of the postings (direct debits, pain.008) as they appear in the pain files.
    /// </summary>
    public static class CPosting
    {
        /// <summary>Tag start of pain.008.001.01</summary>
        public const String c_sTagStartV2 = "<pain.008.001.01>";
        /// <summary>Tag start of pain.008.002.01</summary>
        public const String c_sTagStartV3 = "<pain.008.001.01>";
        /// <summary>Tag start of pain.008.002.02: the message name from the last letter of "Cstmr" on
        /// ("rD", where a credit transfer has "rC")</summary>
        public const String c_sTagStartV4 = "rDrctDbtInitn>";
        /// <summary>Tag start of pain.008.003.02, as for pain.008.002.02</summary>
        public const String c_sTagStartV5 = "rDrctDbtInitn>";
        /// <summary>Message name of a direct debit initiation</summary>
        public const String c_sTagPainMessage = "CstmrDrctDbtInitn";
    }

    /// <summary>
    /// Tags common to all pain files.
    /// </summary>
    public static class CCore
    {
        /// <summary>Group header</summary>
        public const String c_sTagGroup = "<GrpHdr>";
        /// <summary>Start of every customer initiated message name (CstmrCdtTrfInitn, CstmrDrctDbtInitn);
        /// short, as the reader looks for it within 20 bytes after the version in the Document tag</summary>
        public const String c_sTagPainMessage = "Cstmr";
    }
}
