/*
 * Names the change notifications for feature selection, limits, length, ISO code, modifiers,
 * standard and tolerance specification mode; members take default values from zero.
 */
using SizeCommandViewControl.ViewModels;

namespace SizeCommandViewControl
{
	public enum Messages
	{
		FeatureSelected ,
		FeatureUnSelected,
		UpperLimitChanged ,
		LowerLimitChanged ,
		LengthChanged,
		ISOCodeChanged,
		UpdatePreviewUpperModidiers,
		UpdatePreviewLowerModidiers,
		UpdateUpperModifierEditor,
		UpdateLowerModifierEditor ,
		LowerLimitActivated,
		UpperLimitActivated,
		FeatureIDFiltered,
		StandardChanged,
		ToleranceSpecificationModeChanged
	}

}
