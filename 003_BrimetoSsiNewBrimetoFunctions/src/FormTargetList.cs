/*
 * Shows an editable list of total-station targets and applies the chosen one to the sensor.
 * Targets are kept in a local collection, and each list item carries its target in Tag, so items
 * are matched by reference. SetSensor must be called first, because every handler uses the target
 * interface it stores. Setting a target is asynchronous: SetTarget disables the toolbar and marks
 * the instrument busy, and OnSetTargetCompleted undoes both. The sensor's TargetChanged event
 * copies the target's flags into the instrument status and redraws the list, with helpers moving
 * UI work onto the UI thread.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Brimeto.Ssi.Interfaces;
using Brimeto.Ssi.Interfaces.TotalStation.Targets;

namespace Brimeto.Ssi.NewBrimetoFunctions
{
  public partial class FormTargetList : Form
  {
    private readonly IErrorHandler _errorHandler;
    private readonly IInstrumentStatus _instrumentStatus;
    /// <summary>
    /// Local list shown in the view; it is separate from the sensor's own target, which
    /// RefreshListView adds here when it is missing.
    /// </summary>
    private readonly ICollection<ITarget> _targets;
    /// <summary>
    /// Stays null until SetSensor runs.
    /// </summary>
    private ISsiTargets _targetsInterface;
    /// <summary>
    /// True while a set-target call is pending; SetToolStripEnabled ignores requests to enable
    /// while it is set.
    /// </summary>
    private bool _blockUI;

    public FormTargetList(IErrorHandler errorHandler, IInstrumentStatus instrumentStatus)
    {
      _errorHandler = errorHandler;
      _instrumentStatus = instrumentStatus;

      InitializeComponent();

      _targets = new System.Collections.ObjectModel.Collection<ITarget>();
    }

    /// <summary>
    /// Seeds the list only when it is empty. The mirror is added first, so it remains as a
    /// fallback: any exception in the try block, including a failed cast of the omni target, sets
    /// the mirror instead, while targets added before the failure stay in the list.
    /// </summary>
    private void AddDefaultTarget()
    {
      if (_targets.Count > 0)
      {
        return;
      }
      var target = _targetsInterface.CreateTarget(TargetType.SpiderMirror);
      _targets.Add(target);

      try
      {
        var proFlash = _targetsInterface.CreateTarget(TargetType.RoboticProFlashTarget);
        _targets.Add(proFlash);

        var omni = _targetsInterface.CreateTarget(TargetType.RoboticOmnidirectionalTarget);
        ((IPrismAdvancedTarget)omni).WorkingMode = WorkingMode.Short;
        _targets.Add(omni);

        SetTarget(omni);
        
      } 
      catch
      {
        SetTarget(target);
      }

      RefreshListView();
    }

    public void SetSensor(ISensor sensor)
    {
      // Gets the target interface and subscribes to its changes before seeding the list, so the
      // first SetTarget's change event is handled.
      _targetsInterface = sensor.GetInterface<ISsiTargets>(Brimeto.Ssi.Interfaces.TotalStation.InterfaceTypeTotalStation.Target);
      _targetsInterface.TargetChanged += TargetsOnTargetChanged;
      
      AddDefaultTarget();
      RefreshListView();
    }

    /// <summary>
    /// May be called from the instrument callback thread, so it re-enters on the UI thread while
    /// the list has a window (once closed it has none, and the set-target call may still be
    /// running). The other UI helpers below do the same.
    /// </summary>
    private void RefreshListView()
    {
      if(InvokeRequired && IsHandleCreated)
      {
        Invoke(new Action(RefreshListView));
        return;
      }

      // The selection is read before Clear so that it can be restored on the rebuilt items.
      ITarget selectedTarget = GetSelectedTargetOrNull();

      listViewTargets.Items.Clear();

      // A target that was set outside this list is added so that it can be shown and bolded.
      ITarget curTarget = _targetsInterface.GetTarget();
      if (curTarget != null && !_targets.Contains(curTarget))
      {
        _targets.Add(curTarget);
      }

      foreach(ITarget target in _targets)
      {
        var item = NewTargetItem(target);
        // Reference comparison; the current target is shown in bold.
        if (target == curTarget)
        {
          item.Font = new Font(item.Font, FontStyle.Bold);
        }
        listViewTargets.Items.Add(item);
      }

      // SelectTarget throws if the saved target is no longer in the list, so callers that remove a
      // target clear the selection first.
      if( selectedTarget != null )
      {
        SelectTarget(selectedTarget);
      }
    }

    private void SetStatus(string text)
    {
      if( InvokeRequired && IsHandleCreated)
      {
        Invoke(new Action<string>(SetStatus), text);
        return;
      }
      toolStripStatusLabel.Text = text;
    }

    /// <summary>
    /// Finds the item whose Tag is this same target object.
    /// </summary>
    private void SelectTarget(ITarget target)
    {
      foreach( ListViewItem viewItem in listViewTargets.Items)
      {
        if(viewItem.Tag == target)
        {
          viewItem.Selected = true;
          return;
        }
      }
      throw new ArgumentException("Could not selected target. No item found in list view.");
    }

    private ListViewItem NewTargetItem(ITarget target)
    {
        return new ListViewItem(target.TargetType.ToString()) { Tag = target };
    }

    /// <summary>
    /// Passes the target's features to the status: direct reflex by interface, locked only for an
    /// advanced target in Lock state, and ID 0 when the target has no ID.
    /// </summary>
    private void TargetsOnTargetChanged(object sender, TargetChangedEventArgs e)
    {
      ITarget target = e.Target;
      bool directReflex = (target is IDirectReflexTarget);
      _instrumentStatus.SetDirectReflex(directReflex);

      bool locked = false;
      IPrismAdvancedTarget advTarget = target as IPrismAdvancedTarget;
      if (advTarget != null)
      {
          locked = (advTarget.State == TargetState.Lock);
      }
      _instrumentStatus.SetLocked(locked);   
        
      int targetId = 0;
      IPrismIdTarget idTarget = target as IPrismIdTarget;
      if (idTarget != null)
      {
        targetId = idTarget.TargetId;
      }
      _instrumentStatus.SetTargetID(targetId);

      RefreshListView();
    }

    private void ToolStripButtonNewTargetOnClick(object sender, EventArgs e)
    {
      TargetType targetType;

      // The type dialog is disposed before the target is created; a result other than OK leaves
      // the list unchanged.
      using (var targetTypeForm = new FormTargetType(_targetsInterface))
      {
        if (targetTypeForm.ShowDialog() != DialogResult.OK)
        {
          return;
        }
        targetType = targetTypeForm.SelectedTargetType;
      }

      ITarget target = _targetsInterface.CreateTarget(targetType);
      // Only a spider mirror skips the settings dialog; cancelling it discards the new target.
      if (targetType != TargetType.SpiderMirror)
      {
        using (var formTargetSettings = new FormTargetSettings(target))
        {
          if (formTargetSettings.ShowDialog() == DialogResult.Cancel)
          {
            return;
          }
        }  
      }
      _targets.Add(target);
      SetTarget(target);
      RefreshListView();
            // The form closes while the set-target call may still be pending; the UI helpers check
            // IsHandleCreated for this case.
            Close();
    }

    private void ToolStripButtonDeleteTargetOnClick(object sender, EventArgs e)
    {
      var target = GetSelectedTargetOrNull();
      // Remove on a target that is not in the list returns false without an error.
      _targets.Remove(target);
      // The selection is cleared so that RefreshListView does not try to reselect the removed
      // item.
      listViewTargets.SelectedItems.Clear();

      RefreshListView();
    }

    private void ToolStripButtonChangeTargetOnClick(object sender, EventArgs e)
    {
      var target = GetSelectedTargetOrNull();
      // Checked before the dialog, so a target that was current when editing began is sent to the
      // sensor again to apply the new settings.
      bool isSet = target == _targetsInterface.GetTarget();

      using (var targetSettingsForm = new FormTargetSettings(target))
      {
        if (targetSettingsForm.ShowDialog() == DialogResult.Cancel)
        {
          return;
        }
      }

      if (isSet)
      {
        SetTarget(target);
      }
    }

    private void ToolStripButtonSetTargetOnClick(object sender, EventArgs e)
    {
      var target = GetSelectedTargetOrNull();
      SetTarget(target);
    }

    private void SetTarget(ITarget target)
    {
      // The block is raised before the toolbar is disabled, so a selection change during the
      // pending call cannot enable the buttons again.
      _blockUI = true;
      _instrumentStatus.SetBusy(true);
      SetToolStripEnabled(false);
            SetStatus("Setting target...");
      _targetsInterface.BeginSetTarget(target, OnSetTargetCompleted);
    }

    /// <summary>
    /// Runs on whatever thread the sensor completes on. _blockUI is cleared before
    /// SetToolStripEnabled, otherwise the enable request would be ignored; the buttons are enabled
    /// only if an item is still selected.
    /// </summary>
    private void OnSetTargetCompleted(IAsyncResult asyncResult)
    {
      _blockUI = false;
      _instrumentStatus.SetBusy(false);
      var enable = (GetSelectedTargetOrNull() != null);
      SetToolStripEnabled(enable);

      try
      {
        // EndSetTarget raises the failure of the asynchronous call, which is reported in the
        // status and passed to the error handler.
        _targetsInterface.EndSetTarget(asyncResult);
        SetStatus("Setting target completed");
      }
      catch (Exception exc)
      {
        SetStatus("Setting target failed");
        _errorHandler.HandleError(exc);
      }
    }

    private void ListViewTargetsOnSelectedIndexChanged(object sender, EventArgs e)
    {
      var target = GetSelectedTargetOrNull();
      var enabled = (target != null);
      SetToolStripEnabled(enabled);
      // The current target cannot be deleted, so Delete is disabled for it even though Change and
      // Set stay enabled.
      if( enabled && target == _targetsInterface.GetTarget() )
      {
        toolStripButtonDeleteTarget.Enabled = false;
      }
    }

    /// <returns>The selected target or <code>null</code> if no target is selected.</returns>
    private ITarget GetSelectedTargetOrNull()
    {
      if ( InvokeRequired && IsHandleCreated )
      {
        // Runs the read on the UI thread and returns its result to the calling thread.
        return (ITarget)Invoke(new Func<ITarget>(GetSelectedTargetOrNull));
      }

      if (listViewTargets.SelectedItems.Count == 0)
      {
        return null;
      }
      ListViewItem viewItem = listViewTargets.SelectedItems[0];
      if (viewItem == null)
      {
        return null;
      }
      object target = viewItem.Tag;
      return target as ITarget;
    }

    private void SetToolStripEnabled(bool enable)
    {
      if (InvokeRequired && IsHandleCreated)
      {
        Invoke(new Action<bool>(SetToolStripEnabled), enable);
        return;
      }

      // While blocked, only disabling takes effect.
      if (enable && _blockUI)
      {
        return;
      }
      toolStripButtonDeleteTarget.Enabled = enable;
      toolStripButtonChangeTarget.Enabled = enable;
      toolStripButtonSetTarget.Enabled = enable;
    }
  }
}
