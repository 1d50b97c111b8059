/*
 * Slider look choices, identifiers for slider properties, and a delegate that reports which
 * property of which slider changed.
 */
namespace SharpLibrary.WinControls
{
	public enum SliderStyle
	{
		Standard,
		XPThemed,
	}

	public enum SkinnedSliderProperty
	{
		Minimum,
		Maximum,
		SliderBackground,
		TrackerImageList,
		AllowScaleCore,
		Style,
		XPThemedTrackDimension
	}

	public delegate void SkinnedSliderPropertyChangeEventHandler(SkinnedSlider slider, SkinnedSliderProperty prop);

}
