/*
 * Lets the user pick one instrument target type in two steps. First the user chooses between prism
 * and direct reflex; for prisms they then choose between active and passive, and each step reveals
 * a drop-down of matching types. OnLoad sorts the types reported by the supplied targets object
 * into three lists and disables any mode whose list is empty. The two CheckedChanged handlers
 * switch panel visibility and decide when OK becomes enabled. Clicking OK copies the selected item
 * of the list for the chosen mode into SelectedTargetType, and the button's OK dialog result then
 * closes the form, so callers should read that property only after an OK result.
 */
using System;
using System.Windows.Forms;
using Brimeto.Ssi.Interfaces.TotalStation.Targets;

namespace Brimeto.Ssi.NewBrimetoFunctions
{
    internal partial class FormTargetType : Form
    {
        /// <summary>
        /// Source of the supported target types, queried on each load of the form.
        /// </summary>
        private readonly ISsiTargets _targets;

        public FormTargetType(ISsiTargets targets)
        {
            _targets = targets;
            InitializeComponent();
        }

        /// <summary>
        /// Keeps its default value if the dialog is cancelled, because only the OK handler assigns
        /// it.
        /// </summary>
        public TargetType SelectedTargetType { get; private set; }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            // Clearing first keeps the lists from accumulating duplicates if the form is loaded
            // again.
            comboBoxActivePrisms.Items.Clear();
            comboBoxDirectReflexTargets.Items.Clear();
            comboBoxPassivePrisms.Items.Clear();

            var list = _targets.ListSupportedTargetTypes();
            foreach (var target in list)
            {
                // A supported type that falls in none of the three sets below is not offered in
                // any list.
                if (target == TargetType.PentaPrismPassive ||
                    target == TargetType.MiniPrismPassive ||
                    target == TargetType.ReflectorTapePassive ||
                    target == TargetType.RoundPrism360Passive ||
                    target == TargetType.MiniPrism360Passive ||
                    target == TargetType.CustomPrismConstant ||
                    target == TargetType.CustomPrismOffset)
                    comboBoxPassivePrisms.Items.Add(target);
                else if (target == TargetType.FourSidedConstant ||
                    target == TargetType.EDM30mmConstant ||
                    target == TargetType.ReflectorTapeConstant ||
                    target == TargetType.RoundPrism360Constant)
                    comboBoxActivePrisms.Items.Add(target);
                else if (target == TargetType.DirectReflexTargetWithColouredPattern ||
                         target == TargetType.DirectReflexTargetWithoutColouredPattern ||
                         target == TargetType.DirectReflexHeightCalculationTarget)
                    comboBoxDirectReflexTargets.Items.Add(target);
            }

            // Preselecting the first entry means any mode that can be chosen already has an item
            // for OK to return; a mode whose list is empty has its radio button disabled instead,
            // so it cannot be picked.
            if (comboBoxDirectReflexTargets.Items.Count > 0)
                comboBoxDirectReflexTargets.SelectedIndex = 0;
            else
                radioButtonDirectReflex.Enabled = false;

            if (comboBoxActivePrisms.Items.Count > 0)
                comboBoxActivePrisms.SelectedIndex = 0;
            else
                radioButtonPrismActive.Enabled = false;

            if (comboBoxPassivePrisms.Items.Count > 0)
                comboBoxPassivePrisms.SelectedIndex = 0;
            else
                radioButtonPrismPassive.Enabled = false;
        }

        private void RadioButtonTargetModeOnCheckedChanged(object sender, EventArgs e)
        {
            // A radio switch raises CheckedChanged for both the button being cleared and the one
            // being set, so only the newly checked button is acted on.
            if (((RadioButton)sender).Checked)
            {
                if (sender == radioButtonPrism)
                {
                    panelPrism.Visible = true;
                    panelPrismMode.Visible = true;
                    panelDirectReflexTargets.Visible = false;
                    // The active and passive buttons sit in a separate group box, so they keep
                    // their state across mode switches; OK stays disabled until one of them has
                    // been chosen.
                    buttonOK.Enabled = radioButtonPrismActive.Checked || radioButtonPrismPassive.Checked;
                }
                else if (sender == radioButtonDirectReflex)
                {
                    // Hiding panelPrism hides the active/passive buttons and both prism lists in
                    // one step.
                    panelPrism.Visible = false;
                    panelDirectReflexTargets.Visible = true;
                    buttonOK.Enabled = true;
                }
            }
        }

        private void RadioButtonPrismModeOnCheckedChanged(object sender, EventArgs e)
        {
            // Same filtering as the target-mode handler: the button losing its check is ignored.
            if (((RadioButton)sender).Checked)
            {
                if (sender == radioButtonPrismActive)
                {
                    panelActivePrisms.Visible = true;
                    panelPassivePrisms.Visible = false;
                    buttonOK.Enabled = true;
                }
                else if (sender == radioButtonPrismPassive)
                {
                    panelActivePrisms.Visible = false;
                    panelPassivePrisms.Visible = true;
                    buttonOK.Enabled = true;
                }
            }
        }

        private void ButtonOkOnClick(object sender, EventArgs e)
        {
            ComboBox comboBoxTarget = null;
            if (radioButtonPrism.Checked)
            {
                if (radioButtonPrismActive.Checked)
                    comboBoxTarget = comboBoxActivePrisms;
                else if (radioButtonPrismPassive.Checked)
                    comboBoxTarget = comboBoxPassivePrisms;
            }
            else if (radioButtonDirectReflex.Checked)
                comboBoxTarget = comboBoxDirectReflexTargets;

            // The lists hold TargetType values, so the selected item is cast straight back to the
            // enum.
            SelectedTargetType = (TargetType)comboBoxTarget.SelectedItem;
        }

    }
}
