namespace altatec
{
    /// <summary>
    /// Eine Enumeration, die die Art eines Pfades angibt.
    /// </summary>
    public enum PathType
    {
        Server,
        Wav,
        Scan,
        Report,
        Copies
    };
}
