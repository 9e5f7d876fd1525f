/*
 * Builds a plain-text record that starts with a "Class:" line. Each Add call appends one
 * "Propertie: name, Value: value" line ended by "\n", and GetLog returns the text so far.
 */
namespace altatec.Log
{
    public class PropertieLogger
    {
        private string logEntries = string.Empty;

        public PropertieLogger(string className)
        {
            logEntries = "Class: " + className + "\n";
        }

        public void Add(string propertie, string value)
        {
            logEntries = logEntries + "Propertie: " + propertie + ", Value: " + value + "\n";
        }

        public string GetLog()
        {
            return logEntries;
        }
    }
}
