namespace altatec.IO
{
    /// <summary>
    /// The client's folders (program, wav, scan, report), each ending in a backslash.
    /// </summary>
    public interface IPath
    {
        string ProgrammPfad { get; set; }
        string WavPfad { get; set; }
        string ScannPfad { get; set; }
        string ReportPfad { get; set; }
    }
}
