namespace FiScnLib
{
    /// <summary>
    /// _DFiScnEvents_ScanToFileEventHandler
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _DFiScnEvents_ScanToFileEventHandler(int ScanCount, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FileName);
}
