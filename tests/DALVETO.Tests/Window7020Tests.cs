using System.Windows.Forms;
using DALVETO.Sensor;
using DALVETO.UI.CustomControls;
using Xunit;
using S = DALVETO.Tests.Window501xSession;

namespace DALVETO.Tests
{
    /// <summary>
    /// What only the 7020 window does; its other jobs run in Window5010Tests on both models.
    /// </summary>
    [Collection("Window501x")]
    public class Window7020Tests
    {
        /// <summary>The 7020 is configured for average power in dBm whatever type is chosen.</summary>
        [Fact]
        public void MeasurementTypeSentTo7020()
        {
            S.Run(() =>
            {
                using (S s = new S("7020", "7020:30:1.5"))
                {
                    foreach (string type in new[] { "reflectedAverage", "match", "forwardAverage" })
                    {
                        s.Click(type + "ToolStripMenuItem");
                        SensorRecord record = s.NextRecord();
                        Assert.Equal(PowerSensor.MeasurementType.Average, record.Measurement);
                        Assert.Equal(PowerSensor.PowerUnits.dBm, record.Units);
                    }
                    Assert.Equal(Measurement.ForwardAverage, s.Get<DisplayPanel>("_analogDisplayPanel").PrimaryMeasurement);
                    // The element and scale buttons have no job on the 7020.
                    Assert.False(s.Get<Button>("btnElements").Visible);
                    Assert.False(s.Get<Button>("btnForwardScale").Visible);
                    Assert.True(s.Get<Button>("btnInputOffset").Visible);
                }
            });
        }
    }
}
