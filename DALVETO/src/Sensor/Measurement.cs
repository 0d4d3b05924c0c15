/*
 * Lists the quantities a sensor reading can represent, each tagged with localization keys for its
 * labels. Every member except None carries a .Text key, and most also carry a .ShortText key.
 * Several members hold two LocalizableDescription attributes, so that attribute type must allow
 * multiple uses.
 */
using System.ComponentModel;

namespace DALVETO.Sensor
{
	public enum Measurement
	{
		/// <summary>
		/// None is the zero value and uses a plain Description instead of a localization key.
		/// </summary>
		[Description("")]
        None,
        [LocalizableDescription("Temperature.Text")]
        [LocalizableDescription("Temperature.ShortText")]
		Temperature,
      
        /// <summary>
        /// The two keys appear in either order (Temperature lists Text first, ForwardAverage lists
        /// ShortText first).
        /// </summary>
        [LocalizableDescription("FowardAverage.ShortText")]
        [LocalizableDescription("FowardAverage.Text")]
		ForwardAverage,
        [LocalizableDescription("ReflectedAverage.Text")]
        [LocalizableDescription("ReflectedAverage.ShortText")]
		ReflectedAverage,
        [LocalizableDescription("PositivePeak.Text")]
        [LocalizableDescription("PositivePeak.ShortText")]
		PositivePeak,
        [LocalizableDescription("NegativePeak.Text")]
        [LocalizableDescription("NegativePeak.ShortText")]
		NegativePeak,
        /// <summary>
        /// Peak and PeakAverage take their keys from the ForwardPeak and ForwardPeakAverage
        /// entries.
        /// </summary>
        [LocalizableDescription("ForwardPeak.Text")]
        [LocalizableDescription("ForwardPeak.ShortText")]
		Peak,
        [LocalizableDescription("ForwardPeakAverage.ShortText")]
        [LocalizableDescription("ForwardPeakAverage.Text")]
		PeakAverage,
		
        /// <summary>
        /// From Burst onward, several members carry only a Text key.
        /// </summary>
        [LocalizableDescription("Burst.Text")]
        Burst,
        [LocalizableDescription("CrestFactor.ShortText")]
        [LocalizableDescription("CrestFactor.Text")]
		Crest,
        [LocalizableDescription("CCDF.Text")]
		CCDF,
		
        [LocalizableDescription("DutyCycle.Text")]
		DutyCycle,
        [LocalizableDescription("Filter.Text")]
        Filter,

        [LocalizableDescription("Match.Text")]
        Match,
        [LocalizableDescription("VSWR.Text")]
        VSWR,
        [LocalizableDescription("ReturnLoss.ShortText")]
        [LocalizableDescription("ReturnLoss.Text")]
        ReturnLoss,
        [LocalizableDescription("Rho.Text")]
        Rho,
        [LocalizableDescription("MatchEfficiency.Text")]
        MatchEfficiency,
        [LocalizableDescription("ReflectedPercentage.Text")]
        ReflectedPercentage
	}
}
