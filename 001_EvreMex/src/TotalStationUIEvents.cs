/*
 * Defines the contract for total-station user-interface notifications exchanged over COM: an enum
 * of event codes, a record carrying one code with a target height, a prism constant and a text
 * comment, and an IUnknown-based interface whose single Update method receives that record by
 * reference. A delegate with the same signature lets managed code raise the same notifications as
 * events. Most codes come in Start/Stop or Cancel/Saved pairs, with a few standalone change
 * notifications.
 */
namespace EvreMex
{
  public enum TotalStationUIEvents
  {
    /// <summary>
    /// Values are explicit and run consecutively from 1; they cross the COM boundary as integers,
    /// so renumbering existing members changes their meaning for the other side.
    /// </summary>
    TSUI_BrimetoFunctionsStart = 1,
    TSUI_BrimetoFunctionsStop = 2,
    TSUI_TargetFunctionsStart = 3,
    TSUI_TargetFunctionsStop = 4,
    TSUI_JoystickStart = 5,
    TSUI_JoystickStop = 6,
    TSUI_StationBufferEvent = 7,
    TSUI_TotalStationSettingsStart = 8,
    TSUI_TotalStationSettingsStop = 9,
    TSUI_TotalStationAdjustStart = 10,
    TSUI_TotalStationAdjustStop = 11,
    TSUI_TotalStationInfoStart = 12,
    TSUI_TotalStationInfoStop = 13,
    TSUI_TotalStationLevellingStart = 14,
    TSUI_TotalStationLevellingStop = 15,
    TSUI_TotalStationSetHAStart = 16,
    TSUI_TotalStationSetHAStop = 17,
    TSUI_TotalStationAutolockSettingsStart = 18,
    TSUI_TotalStationAutolockSettingsStop = 19,
    TSUI_TotalStationSearchSettingsStart = 20,
    TSUI_TotalStationSearchSettingsStop = 21,
    TSUI_TotalStationTRKSettingsStart = 22,
    TSUI_TotalStationTRKSettingsStop = 23,
    TSUI_TotalStationDRSettingsStart = 24,
    TSUI_TotalStationDRSettingsStop = 25,
    TSUI_TotalStationWeatherStart = 26,
    TSUI_TotalStationWeatherStop = 27,
    TSUI_TotalStationEDMModeChanged = 28,
    TSUI_TotalStationMeasureModeChanged = 29,
    TSUI_TotalStationVideoStart = 30,
    TSUI_TotalStationVideoStop = 31,
    TSUI_TotalStationVideoSettingsStart = 32,
    TSUI_TotalStationVideoSettingsStop = 33,
    TSUI_TotalStationImageStart = 34,
    TSUI_TotalStationImageCancel = 35,
    TSUI_TotalStationImageSaved = 36,
    TSUI_TotalStationScanStart = 37,
    TSUI_TotalStationScanCancel = 38,
    TSUI_TotalStationScanSaved = 39,
    TSUI_TotalStationTurnToStart = 40,
    TSUI_TotalStationTurnToStop = 41,
    TSUI_TotalStationLaserpointer = 42,
    TSUI_TotalStationTurnTo = 43,
    TSUI_TotalStationBatteryInfoStart = 44,
    TSUI_TotalStationBatteryInfoStop = 45
  }

  /// <summary>
  /// Sequential layout with Pack = 8 fixes field order and alignment: the 4-byte EventID is
  /// followed by 4 padding bytes, so UITargetHeight sits at offset 8, UIPrismConst at 16 and the
  /// string pointer at 24.
  /// </summary>
  [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 8)]
  public struct TotalStationUIUpdate
  {
    public TotalStationUIEvents EventID;
    public double UITargetHeight;
    public double UIPrismConst;

    /// <summary>
    /// Marshalled as a BSTR, COM's length-prefixed string; a null string is passed as a null BSTR.
    /// </summary>
    [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
    public string EventComment;
  }

  /// <summary>
  /// InterfaceIsIUnknown gives a plain IUnknown vtable without IDispatch, so Update occupies the
  /// first slot after the three IUnknown methods.
  /// </summary>
  [System.Runtime.InteropServices.ComImport]
  [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
  [System.Runtime.InteropServices.Guid("C4F598ED-E329-47A1-B370-F27C67B71787")]
  public interface _ITotalStationUIEvents
  {
    /// <summary>
    /// The [In] ref parameter passes the record by pointer but marshals it inward only, so changes
    /// the callee makes are not copied back.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Update([System.Runtime.InteropServices.In] ref TotalStationUIUpdate Data);
  }

  // Event delegate for the _ITotalStationUIEvents interface.
  [System.Runtime.InteropServices.ComVisible(false)]
  public delegate void _ITotalStationUIEvents_UpdateEventHandler([System.Runtime.InteropServices.In] ref TotalStationUIUpdate Data);
}
