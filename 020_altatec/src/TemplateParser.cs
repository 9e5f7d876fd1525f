/*
 * Fills a template by replacing placeholders written as "<% name %>" with values taken from one or
 * more dictionaries.
 */
using System;
using System.Collections.Generic;

namespace altatec
{
   public class TemplateParser : ITemplateParser
    {
        private string _delimiterLeft = "<%";
        private string _delimiterRight = "%>";
        private string _template = "";
        public TemplateParser(string template)
        {
            _template = template;
        }
        public string Parse(params Dictionary<string, object>[] data)
        {
          
            string parsed = _template;
            // Dictionaries are applied in order. Once a placeholder has been replaced, a later
            // dictionary with the same key finds nothing, so the first value wins.
            foreach (Dictionary<string, object> dic in data)
            {
                foreach (string placeHolderName in dic.Keys)
                {
                    // Exactly one space is required on each side of the name, so "<%name%>" is
                    // left unchanged.
                    string placeholder = _delimiterLeft + " " + placeHolderName + " " + _delimiterRight;
                    // A null value clears the placeholder.
                    string replacement = dic[placeHolderName] != null ? dic[placeHolderName].ToString() : "";
                    parsed = parsed.Replace(placeholder, replacement);
                }
            }
            return parsed;
        }
    }
}
