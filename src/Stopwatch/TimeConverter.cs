/*
 * Formats a TimeSpan for display bindings as minutes, seconds and milliseconds, with hours
 * dropped; it works one way only, since converting back throws.
 */
using System;
using System.Windows.Data;

namespace Stopwatch
{
    /// <summary>
    /// 用于时间格式化的转换器
    /// </summary>
    public class TimeConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            //考虑到不足60分钟时，是右对齐的，所以不需要显示60分钟以上的时间
            String timeValue = "";
            if (value == null) { return ""; }
            TimeSpan time = (TimeSpan)value;

            // A negative span has negative components, so each is made positive and the sign is
            // added once: -1.5 s gives Seconds -1 and Milliseconds -500, shown as -00:01.500.
            timeValue = Math.Abs(time.Minutes).ToString("00") + ":" + Math.Abs(time.Seconds).ToString("00") + "." + Math.Abs(time.Milliseconds).ToString("000");

            if (time < TimeSpan.Zero)
                timeValue = "-" + timeValue;

            return timeValue;
        }
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
