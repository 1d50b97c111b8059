namespace AMPS4
{
    /// <summary>
    /// The slider of part 021, whose project puts it in namespace ModernSlider: the forms here name it
    /// ModernSlider, which within AMPS4 means this class.
    /// </summary>
    public class ModernSlider : global::ModernSlider.ModernSlider
    {
    }
}
