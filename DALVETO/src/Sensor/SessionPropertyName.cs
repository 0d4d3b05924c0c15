/*
 * Identifies a sensor session's settings, covering measurement choice, units, smoothing, relative
 * reference, logging, and sensor parameters such as offsets, range and scales. Each setting has a
 * localization key for its label.
 */
using System;

namespace DALVETO.Sensor
{
	public enum SessionPropertyName
	{
  		/// <summary>
  		/// SessionName is the zero value and the only member with no localization key.
  		/// </summary>
  		SessionName,
		
        [LocalizableDescription("Measurement.Text")]
        Measurement,
        [LocalizableDescription("MatchMeasurement.Text")]
        MatchMeasurement,
        [LocalizableDescription("Units.Text")]
		Units,
        [LocalizableDescription("FowardReflectedScaleRatioEnabled.Text")]
		FowardReflectedScaleRatioEnabled,        
        [LocalizableDescription("SmoothingEnabled.Text")]
		SmoothingEnabled,
        [LocalizableDescription("SmoothingSampleCount.Text")]
		SmoothingSampleCount,
		
        /// <summary>
        /// Members are numbered by position from zero, so inserting one renumbers every member that
        /// follows.
        /// </summary>
        [LocalizableDescription("RelativeReferenceEnabled.Text")]
		RelativeReferenceEnabled,
        [LocalizableDescription("RelativeReference.Text")]
		RelativeReference,
		
        [LocalizableDescription("LoggingEnabled.Text")]
		LoggingEnabled,
        [LocalizableDescription("LoggingSamplingInterval.Text")]
		LoggingSamplingInterval,
        [LocalizableDescription("LoggingFormat.Text")]
        LoggingFormat,
        [LocalizableDescription("LoggingTriggerMeasurement.Text")]
        LoggingTriggerMeasurement,
        [LocalizableDescription("LoggingTriggerValue.Text")]
        LoggingTriggerValue,
        [LocalizableDescription("LoggingEvent.Text")]
		LoggingEvent,
		
        /// <summary>
        /// DutyCycle and Filter use the same keys as the matching Measurement members,
        /// DutyCycle.Text and Filter.Text.
        /// </summary>
        [LocalizableDescription("DutyCycle.Text")]
        DutyCycle,
        [LocalizableDescription("Filter.Text")]
        Filter,
        /// <summary>
        /// From InputOffset onward, most members carry both Text and ShortText keys; Range,
        /// CCDFLimit and Element carry only Text.
        /// </summary>
        [LocalizableDescription("InputOffset.Text")]
        [LocalizableDescription("InputOffset.ShortText")]
        InputOffset,
        [LocalizableDescription("Range.Text")]
        Range,
        [LocalizableDescription("MatchOffset.ShortText")]
        [LocalizableDescription("MatchOffset.Text")]
        MatchOffset,
        [LocalizableDescription("CCDFLimit.Text")]
        CCDFLimit,
        [LocalizableDescription("Element.Text")]
        Element,
        [LocalizableDescription("ForwardScale.ShortText")]
        [LocalizableDescription("ForwardScale.Text")]
        ForwardScale,
        [LocalizableDescription("ReflectedScale.Text")]
        [LocalizableDescription("ReflectedScale.ShortText")]
        ReflectedScale
    }
}
