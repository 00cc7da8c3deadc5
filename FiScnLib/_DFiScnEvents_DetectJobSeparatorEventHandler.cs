namespace FiScnLib
{
    /// <summary>
    /// _DFiScnEvents_DetectJobSeparatorEventHandler
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _DFiScnEvents_DetectJobSeparatorEventHandler();
}
