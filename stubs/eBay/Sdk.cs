// Stand-in for the eBay .NET SDK (eBay.Service.dll): context, credentials and logging
// (eBay.Service.Core.Sdk, eBay.Service.Util) as 009_altatecEbay uses them. The Trading API server
// cannot be had here: ApiServer keeps, per SoapApiServerUrl, what the calls list and read
// (items, orders, categories) in memory.
using System;
using System.Collections.Generic;
using System.IO;
using eBay.Service.Core.Soap;

namespace eBay.Service.Core.Sdk
{
    public class ApiCredential
    {
        public string eBayToken { get; set; }
    }

    public abstract class ApiLogger
    {
        public abstract void Log(string message);
    }

    public class ApiLogManager
    {
        public ApiLogManager() { ApiLoggerList = new List<ApiLogger>(); }
        public List<ApiLogger> ApiLoggerList { get; private set; }
        public bool EnableLogging { get; set; }

        internal void Log(string message)
        {
            if (EnableLogging)
                foreach (ApiLogger logger in ApiLoggerList)
                    logger.Log(message);
        }
    }

    public class ApiContext
    {
        public string SoapApiServerUrl { get; set; }
        public ApiCredential ApiCredential { get; set; }
        public SiteCodeType Site { get; set; }
        public ApiLogManager ApiLogManager { get; set; }
    }

    /// <summary>Holds the context a listing window works with.</summary>
    public class Manager
    {
        public Manager(ApiContext context) { ApiContext = context; }
        public ApiContext ApiContext { get; private set; }
    }

    /// <summary>
    /// The stand-in's Trading API server: what was listed, the orders and the category tree, kept per
    /// server URL for the life of the process.
    /// </summary>
    public sealed class ApiServer
    {
        private static readonly Dictionary<string, ApiServer> servers = new Dictionary<string, ApiServer>();
        private int lastItemId = 110000000;

        public static ApiServer At(string url)
        {
            lock (servers)
            {
                ApiServer server;
                if (!servers.TryGetValue(url ?? "", out server))
                    servers.Add(url ?? "", server = new ApiServer());
                return server;
            }
        }

        public readonly List<ItemType> Items = new List<ItemType>();
        public readonly List<OrderType> Orders = new List<OrderType>();
        public readonly List<CategoryType> Categories = new List<CategoryType>();

        internal string NextItemId()
        {
            return (++lastItemId).ToString();
        }
    }
}

namespace eBay.Service.Util
{
    /// <summary>Appends the SDK's log lines to a text file.</summary>
    public class FileLogger : eBay.Service.Core.Sdk.ApiLogger
    {
        private readonly string fileName;

        public FileLogger(string fileName, bool logApiMessages, bool logExceptions, bool logSdkMessages)
        {
            this.fileName = fileName;
        }

        public override void Log(string message)
        {
            File.AppendAllText(fileName, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + message + Environment.NewLine);
        }
    }
}
