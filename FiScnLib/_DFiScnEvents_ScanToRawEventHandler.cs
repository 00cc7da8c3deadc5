namespace FiScnLib
{
    /// <summary>
    /// _DFiScnEvents_ScanToRawEventHandler
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _DFiScnEvents_ScanToRawEventHandler(short Resolution, int ImageWidth, int ImageLength, short BitPerPixel, short CompressionType, int Size, [System.Runtime.InteropServices.ComAliasName("stdole.OLE_HANDLE")] int hRaw);
}
