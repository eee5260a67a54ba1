using System;
using System.Windows.Forms;
using Brimeto.Ssi.Interfaces.TotalStation.Targets;

namespace Brimeto.Ssi.NewBrimetoFunctions
{
    /// <summary>
    /// Edits the working mode of an advanced prism and the id of an id prism. OK writes them to the
    /// target; Cancel leaves it unchanged.
    /// </summary>
    internal class FormTargetSettings : FormOkCancel
    {
        private readonly IPrismAdvancedTarget _advancedTarget;
        private readonly IPrismIdTarget _idTarget;
        private readonly ComboBox _workingMode;
        private readonly NumericUpDown _targetId;

        public FormTargetSettings(ITarget target) : base(target.TargetType.ToString())
        {
            _advancedTarget = target as IPrismAdvancedTarget;
            _idTarget = target as IPrismIdTarget;
            if (_advancedTarget != null)
            {
                _workingMode = AddField("Working mode", new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList });
                _workingMode.Items.AddRange(Array.ConvertAll((WorkingMode[])Enum.GetValues(typeof(WorkingMode)), mode => (object)mode));
                _workingMode.SelectedItem = _advancedTarget.WorkingMode;
            }
            if (_idTarget != null)
            {
                _targetId = AddNumber("Target ID", 0, 0, 1000);
                _targetId.Value = _idTarget.TargetId;
            }
            AddButtons();
        }

        protected override void Apply()
        {
            if (_advancedTarget != null)
            {
                _advancedTarget.WorkingMode = (WorkingMode)_workingMode.SelectedItem;
            }
            if (_idTarget != null)
            {
                _idTarget.TargetId = (int)_targetId.Value;
            }
        }
    }
}
