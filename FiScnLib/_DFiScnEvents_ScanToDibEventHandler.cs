namespace FiScnLib
{
    /// <summary>
    /// _DFiScnEvents_ScanToDibEventHandler
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _DFiScnEvents_ScanToDibEventHandler([System.Runtime.InteropServices.ComAliasName("stdole.OLE_HANDLE")] int hDib);
}
