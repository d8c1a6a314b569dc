/*
 * Static helpers shared by App and MainPage: a Marketplace purchase and review launcher, a trial
 * check, disabling of idle detection from bools or checkboxes, a memory readout, a prompt that
 * stops playing media, and a three-second vibration. One shared VibrateController lets VibrateStop
 * end the vibration that Vibrate started.
 */
using System;
using Microsoft.Phone.Shell;
using System.IO.IsolatedStorage;
using System.Windows;
using Microsoft.Phone.Tasks;
using Microsoft.Phone.Marketplace;
using Microsoft.Phone.Info;
using System.Xml.Serialization;
using Microsoft.Devices;
using System.Windows.Controls;
using TimerStopWatch.language;
using Microsoft.Xna.Framework.Media;

namespace TimerStopWatch
{
    public static class BackGroundFunctions
    {
        /// <summary>
        /// A single static controller, so the Stop call in VibrateStop acts on the same device
        /// vibrator that Vibrate started.
        /// </summary>
        private static VibrateController vc = VibrateController.Default;

        public static void Buy()
        {
            new MarketplaceDetailTask().Show();
        }

        public static string GetMemoryUsage()
        {

            // The property value arrives in bytes.
            long memorylong = (long)DeviceExtendedProperties.GetValue("ApplicationCurrentMemoryUsage");

            // Converts bytes to mebibytes. For example, 15728640 bytes divided by 1048576 gives
            // "15".
            return (Convert.ToInt32(memorylong) / (double)1048576).ToString();
        }

        public static void IsMusicPlaying()
        {
            if (MediaPlayer.State == MediaState.Playing)
                if (MessageBox.Show("Media is currently playing, do you want to stop it?", "Stop Player", MessageBoxButton.OKCancel) == MessageBoxResult.OK)
                    MediaPlayer.Stop();
        }

        public static bool IsTrial()
        {
            // When Settings2.IsFree is true, the app always counts as a trial and the Marketplace
            // license is not consulted.
            if (Settings2.IsFree)
            {
                return true;
            }
            else
            {

                LicenseInformation b = new LicenseInformation();
                return b.IsTrial();
            }
        }

        /// <summary>
        /// Only disables idle detection and never re-enables it. ApplicationIdleDetectionMode keeps
        /// the app running under the lock screen, and UserIdleDetectionMode stops the screen from
        /// locking.
        /// </summary>
        public static void LockingScreen(bool chkPreventLock, bool chkRunLocked)
        {
            if (chkRunLocked)
                PhoneApplicationService.Current.ApplicationIdleDetectionMode = IdleDetectionMode.Disabled;
            if (chkPreventLock)
                PhoneApplicationService.Current.UserIdleDetectionMode = IdleDetectionMode.Disabled;
        }
        /// <summary>
        /// Same rule as the bool overload, reading IsChecked.Value from each box.
        /// </summary>
        public static void LockingScreen(CheckBox chkPreventLock, CheckBox chkRunLocked)
        {
            if (chkRunLocked.IsChecked.Value)
                PhoneApplicationService.Current.ApplicationIdleDetectionMode = IdleDetectionMode.Disabled;
            if (chkPreventLock.IsChecked.Value)
                PhoneApplicationService.Current.UserIdleDetectionMode = IdleDetectionMode.Disabled;
        }
        public static void Review()
        {
            MarketplaceReviewTask marketplaceReviewTask = new MarketplaceReviewTask();
            marketplaceReviewTask.Show();
        }

        public static void Vibrate(CheckBox chkVibrate)
        {
            if (chkVibrate.IsChecked.Value)
            {
                // Vibrates for three seconds unless VibrateStop ends it earlier.
                vc.Start(new TimeSpan(0, 0, 3));
            }
        }
        internal static void VibrateStop()
        {
            vc.Stop();
        }
    }
}
