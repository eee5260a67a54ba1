using System.Runtime.InteropServices;

namespace EvreMex
{
    /// <summary>
    /// The total station handed to ITotalStationUI.SetTotalStation; no member of it is called.
    /// </summary>
    public interface TotalStation
    {
    }

    /// <summary>
    /// The coclass interface of TotalStationUIClass: its methods and its events.
    /// </summary>
    [ComImport()]
    [Guid("3453B525-DD1C-449F-89BF-3D90EDD3A90E")]
    [CoClass(typeof(TotalStationUIClass))]
    public interface TotalStationUI : ITotalStationUI, _ITotalStationUIEvents_Event
    {
    }

    /// <summary>
    /// The events of _ITotalStationUIEvents; the runtime hands subscriptions to the event provider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_ITotalStationUIEvents), typeof(_ITotalStationUIEvents_EventProvider))]
    public interface _ITotalStationUIEvents_Event
    {
        event _ITotalStationUIEvents_UpdateEventHandler Update;
    }
}
