/*
 * Holds runtime state created by Core.Init: the option set, which may be null, a multidatabase
 * flag read from the registry, and a company object built at construction.
 */
using altatec.Settings;
using altatec.Options;

namespace altatec
{
    public class RuntimeManager
    {
        private DBObjects.FirmaAltatec _firma = null;
        private bool _isMultidatabase = false;
        public bool IsMultidatabase
        {
            get{return _isMultidatabase;}
        }
        public DBObjects.FirmaAltatec Firma
        {
            get { return _firma; }
        }
        public OptionSet Options { get; set; }

        public RuntimeManager(OptionSet opts)
        {
            Options = opts;
            // The comparison is exact, so "True" or a missing value leaves the flag false.
            _isMultidatabase = Config.FromRegistry("Multidatabase") == "true";
            _firma = new DBObjects.FirmaAltatec();
        }
    }
}
