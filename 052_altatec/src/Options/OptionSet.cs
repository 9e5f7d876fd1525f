namespace altatec.Options
{
    /// <summary>
    /// The command line options of a client program (altatecClient.Init), parsed by Mono.Options.
    /// </summary>
    public class OptionSet : Mono.Options.OptionSet
    {
    }
}
