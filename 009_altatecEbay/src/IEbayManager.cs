/*
 * Declares reading and storing the eBay API token as a contract.
 */
using altatec.DBObjects;

namespace altatec.Ebay
{
    public interface IEbayManager
    {
        string getEbayApiToken();
        void setEbayApiToken(string token);
    }
}
