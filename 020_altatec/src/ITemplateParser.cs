/*
 * Contract for turning one or more name-to-value dictionaries into one string.
 */
using System.Collections.Generic;

namespace altatec
{
    public interface ITemplateParser
    {
        string Parse(params Dictionary<string,object>[] data);
    }
}
