/*
 * A transparent Label that shows a ValueUnitsPair as text. Assigning ValueUnitsPair keeps a copy,
 * scales it with PowerSensorCalculator.Scale, formats the value to its precision followed by the
 * units description, and repaints. Null clears the text, and NaN and infinite values are shown as
 * localized words instead of digits.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Text;
using System.Windows.Forms;
using DALVETO.Sensor.Math;

namespace DALVETO.UI.CustomControls
{
    public class ValueUnitsLabel : Label, IValueUnitsControl
    {
        private System.ComponentModel.IContainer components;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources =
                new System.ComponentModel.ComponentResourceManager(typeof(ValueUnitsLabel));
            this.SuspendLayout();

            this.BackColor = System.Drawing.Color.Transparent;
            this.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(this, "$this");

            this.ResumeLayout(false);
        }


        private ValueUnitsPair _rawData;

        public ValueUnitsLabel()
        {
            InitializeComponent();
            this._rawData = new ValueUnitsPair();
        }

        /// <summary>
        /// Hidden from the property grid and left out of designer-generated code, so it is only
        /// ever set at run time.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ValueUnitsPair ValueUnitsPair
        {
            get
            {
                return _rawData;
            }
            set
            {
                // A copy is kept: the calculators hand out one shared pair per measurement and
                // refill it for the next units, so the label's reading must not change with it.
                _rawData = (value == null) ? null : PowerSensorCalculator.CreateVUP(value.Value, value.Units);
                // Timestamp and Precision are copied separately because the copy is built from
                // value and units only.
                if (_rawData != null)
                {
                    _rawData.Timestamp = value.Timestamp;
                    _rawData.Precision = value.Precision;
                }

                if (_rawData == null)
                {
                    Text = "";
                }
                else
                {
                    string fm = "";
                    // The text uses the scaled pair while the getter still returns the unscaled
                    // copy; if Scale returns null, the text ends up empty.
                    ValueUnitsPair svup = PowerSensorCalculator.Scale(_rawData);
                    if (svup != null)
                    {
                        if (double.IsNaN(svup.Value))
                        {
                            fm += ResourceManager.GetString("NaN.Text");
                        }
                        else if (double.IsInfinity(svup.Value))
                        {
                            fm += "-" + ResourceManager.GetString("Infinity.Text");
                        }
                        else
                        {
                            // Precision sets the number of decimals: 12.3456 with precision 2
                            // becomes "12.35", followed by a space and the units description.
                            fm += svup.Value.ToString("F" + svup.Precision);
                        }
                        fm += " " + EnumUtils.GetDescription(svup.Units);
                    }
                    // Trim drops the trailing space left when the units description is empty.
                    Text = fm.Trim();
                }
                Refresh();
            }
        }
    }
}
