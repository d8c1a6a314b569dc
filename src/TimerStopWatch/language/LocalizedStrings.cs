/*
 * Gives bindings one shared AppResources instance through an instance property.
 */
namespace TimerStopWatch.language
{
    public class LocalizedStrings
    {
        private static AppResources localizedresources = new AppResources();

        public AppResources Localizedresources
        {
            get { return localizedresources; }
        }
    }
}
