using System.Windows.Forms;
using Brimeto.Ssi.Interfaces.TotalStation.Search;

namespace Brimeto.Ssi.NewBrimetoFunctions
{
    /// <summary>
    /// Edits the search window; OK writes it back to the parameter.
    /// </summary>
    internal class FormSearchParameter : FormOkCancel
    {
        private readonly ISearchParameterRelativeAngles _parameter;
        private readonly NumericUpDown _horizontalAngle;
        private readonly NumericUpDown _verticalAngle;

        public FormSearchParameter(ISearchParameterRelativeAngles parameter) : base("Search")
        {
            _parameter = parameter;
            _horizontalAngle = AddAngle("Horizontal angle (°)", parameter.HorizontalAngle);
            _verticalAngle = AddAngle("Vertical angle (°)", parameter.VerticalAngle);
            AddButtons();
        }

        protected override void Apply()
        {
            _parameter.HorizontalAngle = Radians(_horizontalAngle);
            _parameter.VerticalAngle = Radians(_verticalAngle);
        }
    }
}
