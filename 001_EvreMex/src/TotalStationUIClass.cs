/*
 * Wraps a COM user-interface component for .NET and relays its Update event to managed handlers.
 * TotalStationUIClass forwards every call to the COM object through the ITotalStationUI and
 * IGenericDeviceUI layouts, passing strings as BSTRs. _ITotalStationUIEvents_EventProvider manages
 * subscriptions to Update. The first add looks up the connection point, and each add advises a
 * fresh _ITotalStationUIEvents_SinkHelper and keeps its cookie. A remove unadvises the matching
 * sink and releases the connection point once the last sink is gone. The enums hold the numeric
 * codes for device states, connection states, license types and capability bit masks.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Collections;

namespace EvreMex
{
    /// <summary>
    /// Receives event calls from the COM object once advised on its connection point. It is hidden
    /// from type-library browsers and exposes no class interface of its own, so COM sees it only as
    /// the event interface.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _ITotalStationUIEvents_SinkHelper : _ITotalStationUIEvents
    {
        #region _ITotalStationUIEvents Members

        /// <summary>
        /// Stays null until the add accessor sets it after Advise returns. An event that arrives in
        /// that gap hits the null check in Update and does nothing.
        /// </summary>
        public _ITotalStationUIEvents_UpdateEventHandler m_UpdateDelegate;

        /// <summary>
        /// Holds the cookie that Advise returned. Unadvise must be given this same value to detach
        /// this sink, so it must not change while the sink is advised.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Passes the argument by ref, so any change the handler makes to it goes back to the COM
        /// caller.
        /// </summary>
        public void Update(ref TotalStationUIUpdate a)
        {
            if (m_UpdateDelegate != null)
            {
                m_UpdateDelegate(ref a);
            }
        }

        #endregion

        /// <summary>
        /// Both fields start empty. The event provider fills them in after the sink has been
        /// advised.
        /// </summary>
        internal _ITotalStationUIEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_UpdateDelegate = null;
        }
    }

    internal sealed partial class _ITotalStationUIEvents_EventProvider : _ITotalStationUIEvents_Event, IDisposable
    {
        #region _ITotalStationUIEvents_Event Members

        /// <summary>
        /// The COM object that was passed to the constructor. It is used only by Init to look up
        /// the connection point.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds one sink helper per subscribed delegate, in the order they were added. It is null
        /// before the first add and again after the last remove.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Stays null until the first add. It goes back to null when the last sink is removed or on
        /// finalize, and the next add then calls Init again.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Runs under the lock from the add accessor. A failing lookup comes out of add as an
        /// exception, and in that case the sink list is not created.
        /// </summary>
        private void Init()
        {
            // The identifier of the event interface whose connection point is requested from the
            // container.
            Guid g = new Guid("C4F598ED-E329-47A1-B370-F27C67B71787");
            // The out parameter receives the connection point used for every later Advise and
            // Unadvise call.
            m_ConnectionPointContainer.FindConnectionPoint(ref g,out m_ConnectionPoint);
            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Add, remove and the finalizer all lock on this same instance, so sink-list changes and
        /// Advise/Unadvise calls never interleave.
        /// </summary>
        public event _ITotalStationUIEvents_UpdateEventHandler Update
        {
            add
            {
                // The lock is released in the finally block even if Init or Advise throws.
                System.Threading.Monitor.Enter(this);
                try
                {
                    // Connects lazily, so an instance with no subscribers never asks the COM
                    // object for its connection point.
                    if (m_ConnectionPoint == null)
                    {
                        Init();
                    }
                    // Adding the same delegate twice gives two separate sinks, and the handler is
                    // then called twice per event.
                    _ITotalStationUIEvents_SinkHelper pSinkHelper = new _ITotalStationUIEvents_SinkHelper();
                    int dwCookie;
                    // If Advise throws, the sink is never added to the list, so the list only
                    // holds sinks with valid cookies.
                    m_ConnectionPoint.Advise(pSinkHelper,out dwCookie);
                    pSinkHelper.m_dwCookie = dwCookie;
                    pSinkHelper.m_UpdateDelegate = value;
                    // Recording the sink lets remove find it by delegate and lets the finalizer
                    // unadvise it.
                    m_aEventSinkHelpers.Add(pSinkHelper);
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
            remove
            {
                System.Threading.Monitor.Enter(this);
                try
                {
                    // A remove before any add, or after the last sink was dropped, finds a null
                    // list and does nothing.
                    if (m_aEventSinkHelpers != null)
                    {
                        // iLen is the count before any removal, so the later test for one or fewer
                        // means this removal empties the list.
                        int iLen = m_aEventSinkHelpers.Count;
                        for (int iIndex = 0; iIndex < iLen; iIndex++)
                        {
                            _ITotalStationUIEvents_SinkHelper pSink = (_ITotalStationUIEvents_SinkHelper)m_aEventSinkHelpers[iIndex];
                            // Delegate equality compares both target and method. With duplicates,
                            // only the first matching sink is removed, because of the break below.
                            if ((pSink.m_UpdateDelegate != null) && (pSink.m_UpdateDelegate.Equals(value)))
                            {
                                // The sink leaves the list before Unadvise runs. If Unadvise
                                // throws, the exception passes out of remove with the sink already
                                // gone from the list.
                                m_aEventSinkHelpers.RemoveAt(iIndex);
                                m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                                // When the last sink goes, the connection point is released and
                                // both fields are cleared. The next add then starts over through
                                // Init.
                                if (iLen <= 1)
                                {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                // Stops after one match. The loop must not continue anyway, since
                                // RemoveAt has shifted the later indexes and iLen is now stale.
                                break;
                            }
                        }
                    }
                }
                finally
                {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }

        #endregion
        #region Construction/Destructor

        /// <summary>
        /// Only stores the object. No COM call happens until the first subscription.
        /// </summary>
        public _ITotalStationUIEvents_EventProvider(object o)
        {
            // Throws InvalidCastException here if the object does not support connection points.
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) o;
        }

        /// <summary>
        /// Unadvises every sink still advised and releases the connection point, as the last remove
        /// does. A failure on the way is passed over, so the other sinks are still unadvised.
        /// </summary>
        ~_ITotalStationUIEvents_EventProvider()
        {
            // Takes the same lock as add and remove, so it waits for any subscription change that
            // is in progress.
            System.Threading.Monitor.Enter(this);
            try
            {
                // Skips everything if no sink was ever added, or if all were removed, or if this
                // already ran.
                if (m_ConnectionPoint != null)
                {
                    // The list is non-null here, because Init creates it together with a non-null
                    // connection point, and remove clears both at once.
                    foreach (_ITotalStationUIEvents_SinkHelper pSink in m_aEventSinkHelpers)
                    {
                        try
                        {
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                        }
                        catch (Exception)
                        {
                        }
                    }
                    // The release is guarded on its own, so a failure still lets both fields be
                    // cleared.
                    try
                    {
                        System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    }
                    catch (Exception)
                    {
                    }
                    // Clearing the fields makes any later run of this body a no-op, for example
                    // Dispose followed by a second Dispose.
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
            finally
            {
                System.Threading.Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Disposing is the deterministic way to detach all sinks at once. Removing handlers one by
        /// one reaches the same state only after the last one is removed.
        /// </summary>
        public void Dispose()
        {
            // Invoking Object.Finalize through reflection dispatches to this class's finalizer, so
            // the cleanup above runs now on the calling thread.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            // Keeps the garbage collector from running the same cleanup a second time later.
            GC.SuppressFinalize(this);
        }

        #endregion
    }
/// <summary>
/// DeviceQueryState
/// </summary>
    public enum DeviceQueryState
    {
        /// <summary>
        /// Values start at 1, so a zero-initialized DeviceQueryState matches no named member.
        /// </summary>
        STATE_TS_TargetLocked = 1,
        STATE_TS_Reflectorless = 2,
        STATE_TS_Autolock = 3,
        STATE_TS_Laserpointer = 4,
        STATE_TS_TrackLight = 5,
        STATE_TS_ReticleLight = 6,
        STATE_TS_TrackingMode = 7,
        STATE_TS_StandardMode = 8,
        STATE_TS_Finelock = 9,
        STATE_TS_HPLaserpointer = 10,
        STATE_TS_TrackingMode_10Hz = 11,
        STATE_TS_TrackingMode_20Hz = 12,
        STATE_TS_TrackingMode_10HzCalibration = 13,
        STATE_TS_TrackingMode_20HzCalibration = 14,
        STATE_TS_Finelock_Continous = 15,
        STATE_TS_FastStandardMode = 16,
    }

/// <summary>
/// GNSSConnectionState
/// </summary>
    public enum GNSSConnectionState
    {
        /// <summary>
        /// These three cases also appear in TotalStationState as 11 to 13. Casting between the two
        /// enums does not map one set onto the other.
        /// </summary>
        GNSSSTATE_ConnectionLost = 0,
        GNSSSTATE_ConnectionLostTemporary = 1,
        GNSSSTATE_ConnectionRestored = 2,
    }

    /// <summary>
    /// IGenericDeviceUI
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("DFC49773-6C34-432D-ACAB-9BBF99A3FE0B")]
    [ComImport()]
    public interface IGenericDeviceUI
    {
        /// <summary>
        /// The interface is IUnknown-based, so the COM vtable follows declaration order.
        /// Reordering, inserting or removing methods here would make calls land on the wrong slots.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void start([MarshalAs(UnmanagedType.BStr),In()]string WindowHandle);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Stop();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetProjectPath([MarshalAs(UnmanagedType.BStr),In()]string ProjectPath);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetConfigPath([MarshalAs(UnmanagedType.BStr),In()]string ConfigPath);
    }

    /// <summary>
    /// ITotalStationUI
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("3453B525-DD1C-449F-89BF-3D90EDD3A90E")]
    [ComImport()]
    public interface ITotalStationUI : IGenericDeviceUI
    {
        /// <summary>
        /// Base-interface methods are declared again with new so the vtable starts with the same
        /// four slots as IGenericDeviceUI. The order has to match that interface exactly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void start([MarshalAs(UnmanagedType.BStr),In()]string WindowHandle);
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void Stop();
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void SetProjectPath([MarshalAs(UnmanagedType.BStr),In()]string ProjectPath);
        [MethodImpl(MethodImplOptions.InternalCall)]
        new void SetConfigPath([MarshalAs(UnmanagedType.BStr),In()]string ConfigPath);
        /// <summary>
        /// Takes a COM interface pointer rather than a BSTR, unlike the other reference parameters
        /// here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetTotalStation([MarshalAs(UnmanagedType.Interface),In()]TotalStation TotalStation);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ActivateStationBuffer([In()]bool Activate);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ActivateSetHA([In()]bool Activate);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetUserTarget([In()]int Index,[MarshalAs(UnmanagedType.BStr),In()]string TargetName,[In()]double AddConst);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetUserTargetHeight([In()]double TargetHeight);
        /// <summary>
        /// Like ShowJoystickDlg, StartVideo and StartPhoto, it returns a BSTR marshalled to a
        /// managed string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        string ShowStatusDlg([In()]bool show);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowBrimetoFunctionsDlg();
        [MethodImpl(MethodImplOptions.InternalCall)]
        string ShowJoystickDlg([In()]bool show,[In()]bool Modal);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowWeatherDlg();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowLevelingDlg();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowAdjustDlg();
        /// <summary>
        /// All seven values are out parameters filled by the COM side. Target comes back as a BSTR
        /// converted to a managed string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GetTargetParameter([MarshalAs(UnmanagedType.BStr), Out]out string Target,out double TargetHeight,out double AddConst,out int TargetId,out bool UseWeather,out int Temperature,out int Pressure);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ActivateSpatialImaging([In()]bool Video,[In()]bool Scanning);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ResetStationSetup();
        /// <summary>
        /// Every argument is a double passed by value, in this fixed positional order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetStationSetup([In()]double Easting,[In()]double Northing,[In()]double StationHeight,[In()]double Orientation,[In()]double Scale);
        [MethodImpl(MethodImplOptions.InternalCall)]
        string StartVideo([In()]double Distance,[In()]bool ChildWnd);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void StopVideo();
        [MethodImpl(MethodImplOptions.InternalCall)]
        string StartPhoto([MarshalAs(UnmanagedType.BStr),In()]string NewFileName);
        /// <summary>
        /// Takes the same parameter list as EditVideoPoint: point ID, easting, northing, height and
        /// number.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddVideoPoint([In()]bool Update,[MarshalAs(UnmanagedType.BStr),In()]string PointID,[In()]double Easting,[In()]double Northing,[In()]double Height,[MarshalAs(UnmanagedType.BStr),In()]string Number);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditVideoPoint([In()]bool Update,[MarshalAs(UnmanagedType.BStr),In()]string PointID,[In()]double Easting,[In()]double Northing,[In()]double Height,[MarshalAs(UnmanagedType.BStr),In()]string Number);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DeleteVideoPoint([In()]bool Update,[MarshalAs(UnmanagedType.BStr),In()]string nPointID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UpdateVideoPoints();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ActivateLastUserTarget();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowTargetDlg();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetLanguage([MarshalAs(UnmanagedType.BStr),In()]string Language);
    }

/// <summary>
/// LincenseTypes
/// </summary>
    public enum LincenseTypes
    {
        /// <summary>
        /// The numbering starts at 0, so a default-initialized value equals LIC_TGBPP.
        /// </summary>
        LIC_TGBPP = 0,
        LIC_TotalStation = 1,
        LIC_GPS = 2,
        LIC_HighLevel = 3,
        LIC_Universal = 4,
    }

/// <summary>
/// TotalStationCapabilityFlags
/// </summary>
    public enum TotalStationCapabilityFlags
    {
        /// <summary>
        /// Each member is a single bit, so several flags can be combined with OR and tested with
        /// AND. For example, TSCF_EDM | TSCF_Servo is 1 + 16 = 17, and (17 &amp; TSCF_Servo) != 0
        /// is true.
        /// </summary>
        TSCF_None = 0,
        TSCF_EDM = 1,
        TSCF_RLEDM = 2,
        TSCF_ELevel2 = 4,
        TSCF_Comp = 8,
        TSCF_Servo = 16,
        TSCF_Track = 32,
        TSCF_Search = 64,
        TSCF_Temp = 128,
        TSCF_Pressure = 256,
        TSCF_Radio = 512,
        TSCF_FastStd = 1024,
        TSCF_Laser = 2048,
        TSCF_Tracklight = 4096,
        TSCF_IReticule = 8192,
        TSCF_Autolock = 16384,
        TSCF_DR200300 = 32768,
        TSCF_RMT_ID = 65536,
        TSCF_CollError = 131072,
        TSCF_TiltError = 262144,
        TSCF_TrackError = 524288,
        TSCF_LaserOffset = 1048576,
        TSCF_Volume = 2097152,
        TSCF_LaserPlummet = 4194304,
        TSCF_LongRangeMode = 8388608,
        TSCF_PowerDown = 16777216,
        TSCF_ELEVEL1 = 33554432,
        TSCF_TiltAdjust = 67108864,
        TSCF_Cont_Std = 134217728,
        TSCF_Scanning = 268435456,
        TSCF_Video = 536870912,
        TSCF_360Target = 1073741824,
        /// <summary>
        /// This member uses bit 31, which is the sign bit of int, so it has the value -2147483648.
        /// A mask with this flag set is negative.
        /// </summary>
        TSCF_MultiTrack = -2147483648,
    }

/// <summary>
/// TotalStationCapabilityFlags2
/// </summary>
    public enum TotalStationCapabilityFlags2
    {
        /// <summary>
        /// Also a single-bit mask, kept separately from TotalStationCapabilityFlags. No member uses
        /// bit 28, the value 268435456.
        /// </summary>
        TSCF2_None = 0,
        TSCF2_LostTargteScanTime = 1,
        TSCF2_Finelock = 2,
        TSCF2_10HZTRK = 4,
        TSCF2_20HZTRK = 8,
        TSCF2_10HZTRKCal = 16,
        TSCF2_20HZTRKCal = 32,
        TSCF2_StationDetails = 64,
        TSCF2_PINPUK = 128,
        TSCF2_Leica_ATR = 256,
        TSCF2_Leica_Lock = 512,
        TSCF2_Leica_Lock_ATR = 1024,
        TSCF2_Leica_PowerSearch = 2048,
        TSCF2_MachineControl = 4096,
        TSCF2_WIFI = 8192,
        TSCF2_HPL = 16384,
        TSCF2_LongRangeFineLock = 32768,
        TSCF2_MOVE_SFC = 65536,
        TSCF2_FinelockCont = 131072,
        TSCF2_UseWeakSignal = 262144,
        TSCF2_StdDeviation = 524288,
        TSCF2_WeatherInstrument = 1048576,
        TSCF2_PrimsInstrument = 2097152,
        TSCF2_TopconFollowSet = 4194304,
        TSCF2_TopconRC = 8388608,
        TSCF2_SpecialJoystick = 16777216,
        TSCF2_ShortFinelockSupported = 33554432,
        TSCF2_ShortFinelockCalibrated = 67108864,
        TSCF2_FinelockSearch = 134217728,
        TSCF2_HighPrecision = 536870912,
        TSCF2_HighResolutionAngle = 1073741824,
        /// <summary>
        /// Bit 31 again, so it has a negative value, as with TSCF_MultiTrack.
        /// </summary>
        TSCF2_MultitrackSemiActive = -2147483648,
    }

/// <summary>
/// TotalStationCapabilityFlags3
/// </summary>
    public enum TotalStationCapabilityFlags3
    {
        /// <summary>
        /// A single-bit mask whose members run from bit 0 to bit 5 and from bit 13 to bit 19. Bits
        /// 6 to 12 have no named member.
        /// </summary>
        TSCF3_None = 0,
        TSCF3_EdmCalibration = 1,
        TSCF3_VerticalOffset = 2,
        TSCF3_ToleranceWndFinelock = 4,
        TSCF3_ShortRangeCollimationTableAperture = 8,
        TSCF3_ShortRangeCollimationTable = 16,
        TSCF3_UseAperture = 32,
        /// <summary>
        /// The value 8192 is bit 13, the first member after the gap above bit 5.
        /// </summary>
        TSCF3_MultiTrackMachineControl = 8192,
        TSCF3_AdvancedTRKSupportMovingTargets = 16384,
        TSCF3_SupportTurnToDuringTRK = 32768,
        TSCF3_SupportGreenPowerLaser = 65536,
        TSCF3_SupportGreenPowerLaserCalibrateFocusToDistance = 131072,
        TSCF3_SupportGreenPowerLaserFocusToDistance = 262144,
        TSCF3_SupportAutoSearch = 524288,
    }

/// <summary>
/// TotalStationState
/// </summary>
    public enum TotalStationState
    {
        /// <summary>
        /// Values are consecutive from 0, so a zero-initialized state reads as TSSTATE_Unknown.
        /// </summary>
        TSSTATE_Unknown = 0,
        TSSTATE_OK = 1,
        TSSTATE_DR_OutOfRange = 2,
        TSSTATE_TargetNotFound = 3,
        TSSTATE_TargetFound = 4,
        TSSTATE_TargetLost = 5,
        TSSTATE_NoTarget = 6,
        TSSTATE_TS_BatteryLow = 7,
        TSSTATE_RA_BatteryLow = 8,
        TSSTATE_Measure = 9,
        TSSTATE_Busy = 10,
        /// <summary>
        /// The connection states here continue the status numbering and are not the
        /// GNSSConnectionState values.
        /// </summary>
        TSSTATE_ConnectionLost = 11,
        TSSTATE_ConnectionLostTemporary = 12,
        TSSTATE_ConnectionRestored = 13,
        TSSTATE_TSIsLocked = 14,
        TSSTATE_TSIsRestarted = 15,
        TSSTATE_MeasureButton = 16,
    }

    /// <summary>
    /// Creating this class with new creates the COM object identified by its GUID. Each extern
    /// member below is forwarded by the runtime to that object. ComSourceInterfaces names the
    /// interface whose calls drive the Update event.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("A6282A59-460F-4659-BC96-9B0D8C88CB7B")]
    [ComImport()]
    [ComSourceInterfaces(typeof(_ITotalStationUIEvents))]
    public class TotalStationUIClass : ITotalStationUI, TotalStationUI, _ITotalStationUIEvents_Event, IGenericDeviceUI
    {
        /// <summary>
        /// The extern members carry no managed body. Their marshalling attributes must match the
        /// interface declarations above.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void start([MarshalAs(UnmanagedType.BStr), In]string WindowHandle);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Stop();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetProjectPath([MarshalAs(UnmanagedType.BStr), In]string ProjectPath);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetConfigPath([MarshalAs(UnmanagedType.BStr), In]string ConfigPath);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetTotalStation([MarshalAs(UnmanagedType.Interface), In]TotalStation TotalStation);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ActivateStationBuffer([In]bool Activate);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ActivateSetHA([In]bool Activate);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetUserTarget([In]int Index, [MarshalAs(UnmanagedType.BStr), In]string TargetName, [In]double AddConst);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetUserTargetHeight([In]double TargetHeight);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern string ShowStatusDlg([In]bool show);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowBrimetoFunctionsDlg();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern string ShowJoystickDlg([In]bool show, [In]bool Modal);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowWeatherDlg();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowLevelingDlg();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowAdjustDlg();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetTargetParameter([MarshalAs(UnmanagedType.BStr), Out]out string Target, out double TargetHeight, out double AddConst, out int TargetId, out bool UseWeather, out int Temperature, out int Pressure);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ActivateSpatialImaging([In]bool Video, [In]bool Scanning);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ResetStationSetup();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetStationSetup([In]double Easting, [In]double Northing, [In]double StationHeight, [In]double Orientation, [In]double Scale);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern string StartVideo([In]double Distance, [In]bool ChildWnd);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void StopVideo();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern string StartPhoto([MarshalAs(UnmanagedType.BStr), In]string NewFileName);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AddVideoPoint([In]bool Update, [MarshalAs(UnmanagedType.BStr), In]string PointID, [In]double Easting, [In]double Northing, [In]double Height, [MarshalAs(UnmanagedType.BStr), In]string Number);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void EditVideoPoint([In]bool Update, [MarshalAs(UnmanagedType.BStr), In]string PointID, [In]double Easting, [In]double Northing, [In]double Height, [MarshalAs(UnmanagedType.BStr), In]string Number);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void DeleteVideoPoint([In]bool Update, [MarshalAs(UnmanagedType.BStr), In]string nPointID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UpdateVideoPoints();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ActivateLastUserTarget();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowTargetDlg();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetLanguage([MarshalAs(UnmanagedType.BStr), In]string Language);
        /// <summary>
        /// Adding and removing handlers goes through the runtime's COM event support for the source
        /// interface named on the class, not through managed code shown here.
        /// </summary>
        public virtual extern event _ITotalStationUIEvents_UpdateEventHandler Update;
        /// <summary>
        /// These explicit implementations serve calls made through an IGenericDeviceUI reference,
        /// using the same BSTR marshalling as the public members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IGenericDeviceUI.start([MarshalAs(UnmanagedType.BStr), In]string WindowHandle);
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IGenericDeviceUI.Stop();
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IGenericDeviceUI.SetProjectPath([MarshalAs(UnmanagedType.BStr), In]string ProjectPath);
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IGenericDeviceUI.SetConfigPath([MarshalAs(UnmanagedType.BStr), In]string ConfigPath);
    }
}
