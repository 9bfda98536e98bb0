internal partial class Module1
{
    /// <summary>
    /// The suite's rounding helper: rounds to nDecimals places, halves away from zero.
    /// </summary>
    internal static double Round(double dValue, int nDecimals) => System.Math.Round(dValue, nDecimals, System.MidpointRounding.AwayFromZero);
}
