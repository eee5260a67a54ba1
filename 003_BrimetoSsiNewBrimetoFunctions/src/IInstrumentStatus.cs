using System;

namespace Brimeto.Ssi.NewBrimetoFunctions
{
    /// <summary>
    /// Shows errors to the user.
    /// </summary>
    public interface IErrorHandler
    {
        void HandleError(Exception e);
    }

    /// <summary>
    /// Writes one line to the program's log.
    /// </summary>
    public interface ILogWriter
    {
        void Write(string text);
    }

    /// <summary>
    /// Shows the instrument's state and offers its functions and targets; InstrumentStatusControl
    /// implements it.
    /// </summary>
    public interface IInstrumentStatus
    {
        event EventHandler ShowBrimetoFunctions;
        event EventHandler ShowTargetList;
        void SetTracking(bool isTrackingActive);
        void SetDirectReflex(bool isDirectReflexActive);
        void SetConnected(bool isConnected);
        void SetBusy(bool isBusy);
        void SetLocked(bool isLocked);
        void SetPower(string state);
        void SetTargetID(int id);
    }
}
