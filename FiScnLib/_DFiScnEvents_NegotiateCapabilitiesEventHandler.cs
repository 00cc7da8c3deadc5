namespace FiScnLib
{
    /// <summary>
    /// _DFiScnEvents_NegotiateCapabilitiesEventHandler
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _DFiScnEvents_NegotiateCapabilitiesEventHandler();
}
