namespace PL.Symeza
{
    /// <summary>
    /// Names of the sun ruler's values, numbered as the ruler code numbers them (0: start I, 1: end I,
    /// 2: start II, 3: end II).
    /// </summary>
    public static partial class LinijkaHelpers
    {
        public enum LinijkaValue { StartHour1 = 0, EndHour1 = 1, StartHour2 = 2, EndHour2 = 3 };
    }
}
