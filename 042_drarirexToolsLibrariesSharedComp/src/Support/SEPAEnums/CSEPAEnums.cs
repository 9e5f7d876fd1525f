using System;

namespace drarirex.Tools.Libraries.SharedComponents.Support.SEPAEnums
{
    /// <summary>
    /// Enum that holds all document types used for SEPA Pain Files
    /// </summary>
    public class CSEPAEnums
    {
        /// <summary>
        /// Taking the Pain Version that was extracted already and having the same format.
        /// 
        /// TRF = Transfer of Funds (Corporate to Bank)
        /// DD = Mandate / Direct Debit (Bank to Borrower)
        /// </summary>
        public enum eDocType { TRF, DD };

        /// <summary>
        /// The local instrument as they appear in the pain files
        /// 
        /// CORE = Direct Debit Core Sequence Type
        /// COR1 = Direct Debit COR1 Sequence Type
        /// B2B  = Direct Debit B2B Sequence Type
        /// </summary>
        public enum eLclInstrm { CORE, COR1, B2B };

        /// <summary>
        /// Files that are used by Callings and Postings with their schemes and formats
        /// </summary>
        public enum ePainVersion
        {
            /// <summary>pain.001.001.02</summary>
            pain_001_001_02,
            /// <summary>pain.001.001.02 Grouped</summary>
            pain_001_001_02_grp,
            /// <summary>pain.008.001.01</summary>
            pain_008_001_01,
            /// <summary>pain.008.001.01 Grouped</summary>
            pain_008_001_01_grp,
            /// <summary>pain.001.001.02 File container</summary>
            pain_001_001_02_con,
            /// <summary>pain.008.001.01 File container</summary>
            pain_008_001_01_con,

            /// <summary>pain.001.002.02</summary>
            pain_001_002_02,
            /// <summary>pain.008.002.01</summary>
            pain_008_002_01,
            /// <summary>Seems to be a non standard file container with either pain.001.002.02 or pain.008.002.01 inside</summary>
            container_nnn_002,

            /// <summary>pain.001.002.03</summary>
            pain_001_002_03,
            /// <summary>pain.008.002.02</summary>
            pain_008_002_02,
            /// <summary>Seems to be a non standard file container with either pain.001.002.03 or pain.008.002.02 inside</summary>
            container_nnn_002_02,


            /// <summary>pain.001.003.03</summary>
            pain_001_003_03,
            /// <summary>pain.008.003.02</summary>
            pain_008_003_02,
            /// <summary>Seems to be a non standard file container with either pain.001.003.03 or pain.008.003.02 inside</summary>
            container_nnn_003_02
        };

        /// <summary>
        /// Values for &lt;SeqTp&gt; element
        /// 
        /// FRST = First mandate collection
        /// RCUR = Subsequent mandate collection
        /// FNAL = Last transaction of a serie
        /// OOFF = One-off collection based on mandate
        /// </summary>
        public enum eSeqTp { FRST, RCUR, FNAL, OOFF };
    }
}
