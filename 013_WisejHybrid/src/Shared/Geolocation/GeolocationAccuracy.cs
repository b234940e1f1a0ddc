namespace Wisej.Hybrid.Shared.Geolocation
{
    /// <summary>
    /// Accuracy means different things on different platforms.
    /// <para>iOS/Mac Uses the defined constants and are used to determine the power/accuracy tradeoff. These do not specify the actual accuracy, but allow power optimizations to be made.</para>
    /// <para>Android/Windows specify actual distances/accuracy.</para>
    /// <para>Use this table as a reference for the different platform specifics</para>
    /// 
    /// <div class="alert alert-warning">
    /// <table style="width: 99%">
    /// <tbody>
    /// <tr>
    /// <th>Platform</th>
    /// <th>Default</th>
    /// <th>Lowest</th>
    /// <th>Low</th>
    /// <th>Medium</th>
    /// <th>High</th>
    /// <th>Best</th>
    /// </tr>
    /// <tr>
    /// <th>iOS/Mac</th>
    /// <td>Kilometer</td><td>3 Kilometers</td><td>1 Kilometer</td><td>Hundred Meters</td><td>Ten Meters</td><td>Best</td>
    /// </tr>
    /// <tr>
    /// <th>Android</th>
    /// <td>100 Meters</td><td>500 Meters</td><td>100 Meters</td><td>100 Meters</td><td>Ten Meters</td><td>Meter</td>
    /// </tr>
    /// <tr>
    /// <th>Windows</th>
    /// <td>100 Meters</td><td>1000 Meters</td><td>1000 Meters</td><td>100 Meters</td><td>Ten Meters</td><td>Accurate</td>
    /// </tr>
    /// </tbody>
    /// </table>
    /// </div>
    /// </summary>
    [ApiCategory("Location")]
    public enum GeolocationAccuracy
    {
        /// <summary>
        /// Specify the default accuracy of the platform.
        /// </summary>
        Default,

        /// <summary>
        /// Specify the lowest level of accuracy; this is the fastest to retrieve but the least accurate.
        /// </summary>
        Lowest,

        /// <summary>
        /// Specify the low accuracy.
        /// </summary>
        Low,

        /// <summary>
        /// Specify the medium accuracy.
        /// </summary>
        Medium,

        /// <summary>
        /// Specify the high accuracy.
        /// </summary>
        High,

        /// <summary>
        /// Specify the best possible accuracy; this is the slowest to retrieve but the most accurate.
        /// </summary>
        Best
    }
}
