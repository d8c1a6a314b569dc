/*
 * Hosts the phone frame and keeps MainPage's settings across runs. The checkbox states, the three
 * wheel indices, the multi-timer index and the trial count are gathered into a ZennelixSettings
 * object and serialized to one line in isolated storage on Closing and Deactivated. They are read
 * back on Launching, on Activated and after the first navigation. While the frame is obscured, a
 * running stopwatch is stopped and a running countdown is set to PauseTimer. Flags recorded at
 * that point let the Unobscured handler restart exactly those two.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Resources;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using System.Windows.Navigation;
using Microsoft.Phone.Controls;
using Microsoft.Phone.Shell;
using TimerStopWatch.language;
using System.IO.IsolatedStorage;
using System.IO;
using TimerStopWatch.ViewModels;

namespace TimerStopWatch
{
    public partial class App : Application
    {
        /// <summary>
        /// Not read or written anywhere in the app.
        /// </summary>
        public string AppDataObject;

        /// <summary>
        /// Provides easy access to the root frame of the Phone Application.
        /// </summary>
        /// <returns>The root frame of the Phone Application.</returns>
        public PhoneApplicationFrame RootFrame { get; private set; }

        /// <summary>
        /// Guards InitializePhoneApplication, so a second call leaves the existing frame and its
        /// handlers in place.
        /// </summary>
        private bool phoneApplicationInitialized = false;
        /// <summary>
        /// Set by RootFrame_Obscured only when the stopwatch was running, so RootFrame_Unobscured
        /// restarts it and not a stopwatch the user had stopped.
        /// </summary>
        private bool ReStartstopwatchTimer = false;
        /// <summary>
        /// Set by RootFrame_Obscured only when the countdown timer was enabled, so
        /// RootFrame_Unobscured clears PauseTimer just for that case.
        /// </summary>
        private bool Restarttimer = false;

        internal TimerSeter Th;
        internal TimerSeter Tm;
        internal TimerSeter TS;
        private List<bool> MultiTimer = new List<bool>();

        public App()
        {
            // Global handler for uncaught exceptions.
            this.UnhandledException += Application_UnhandledException;

            // Show graphics profiling information while debugging.
            if (Debugger.IsAttached)
            {
                // Display the current frame rate counters.
                Application.Current.Host.Settings.EnableFrameRateCounter = true;
            }

            // Standard Silverlight initialization
            InitializeComponent();

            // Phone-specific initialization
            InitializePhoneApplication();
        }

        /// <summary>
        /// Resuming from the background reloads the saved line, so the page gets the values written
        /// by the last Deactivated save.
        /// </summary>
        private void Application_Activated(object sender, ActivatedEventArgs e)
        {
            ReLoadStorage();
        }

        /// <summary>
        /// Saving on both Closing and Deactivated writes the settings whether the app exits or only
        /// goes to the background.
        /// </summary>
        private void Application_Closing(object sender, ClosingEventArgs e)
        {
            SaveSettings();
        }

        private void Application_Deactivated(object sender, DeactivatedEventArgs e)
        {
            SaveSettings();
        }

        private void Application_Launching(object sender, LaunchingEventArgs e)
        {
            ReLoadStorage();
        }

        /// <summary>
        /// Only breaks into an attached debugger. e.Handled is left unset.
        /// </summary>
        private void Application_UnhandledException(object sender, ApplicationUnhandledExceptionEventArgs e)
        {
            if (Debugger.IsAttached)
            {
                // An unhandled exception has occurred; break into the debugger
                Debugger.Break();
            }
        }

        // Code to execute once the main page of the application is loaded
        private void CompleteInitializePhoneApplication(object sender, NavigationEventArgs e)
        {
            // Set the root visual to allow the application to render
            if (RootVisual != RootFrame)
            {
                // The frame becomes the visual root only after the first navigation, so the splash
                // screen stays up until MainPage exists.
                RootVisual = RootFrame;
            }

            // Remove this handler since it is no longer needed
            RootFrame.Navigated -= CompleteInitializePhoneApplication;
            // By this point RootFrame.Content is the navigated page, so the casts to MainPage
            // inside ReLoadStorage have a page to work on.
            ReLoadStorage();
        }


        /// <summary>
        /// Unlike the read and write helpers, this has no try/catch, so any exception from
        /// DeleteFile reaches the caller.
        /// </summary>
        private void DeleteStorage(string isoFileName)
        {
            using (IsolatedStorageFile store = IsolatedStorageFile.GetUserStoreForApplication())
            {
                store.DeleteFile(isoFileName);
            }
        }

        private void InitializePhoneApplication()
        {
            if (phoneApplicationInitialized)
                return;

            // Create the frame but don't set it as RootVisual yet; this allows the splash
            // screen to remain active until the application is ready to render.
            RootFrame = new PhoneApplicationFrame();
            // Removed again inside CompleteInitializePhoneApplication, so it runs for the first
            // navigation only.
            RootFrame.Navigated += CompleteInitializePhoneApplication;

            // Handle navigation failures
            RootFrame.NavigationFailed += RootFrame_NavigationFailed;
            // Obscured and Unobscured together pause the page's timers while the frame is covered
            // and resume them afterwards.
            RootFrame.Obscured += new EventHandler<ObscuredEventArgs>(RootFrame_Obscured);

            RootFrame.Unobscured += new EventHandler(RootFrame_Unobscured);
            // Ensure we don't initialize again
            phoneApplicationInitialized = true;
        }

        /// <summary>
        /// Returns the file's first line. It returns null both when the file does not exist and
        /// when any exception occurs, so callers cannot tell the two apart.
        /// </summary>
        private string ReadIsolateStorage(string isoFileName)
        {
            string Message = null;
            try
            {
                using (IsolatedStorageFile store = IsolatedStorageFile.GetUserStoreForApplication())
                {
                    if (store.FileExists(isoFileName))
                    {
                        using (var isoFileStream = store.OpenFile(isoFileName, FileMode.Open, FileAccess.Read))
                        using (var isoFileReader = new StreamReader(isoFileStream))
                        {
                            // One ReadLine suffices because SaveDataToIsolatedStorage strips every
                            // carriage return and line feed before writing.
                            Message = isoFileReader.ReadLine();
                        }
                    }
                }
                return Message;
            }
            catch
            {
                return null;
            }
        }
        /// <summary>
        /// Settings are read from one line of ZennelixTimer.txt; when the file is missing or
        /// unreadable, defaults of 12:59:59 are applied and both idle-detection modes are disabled.
        /// </summary>
        private void ReLoadStorage()
        {
            try
            {
                string settings = ReadIsolateStorage("ZennelixTimer.txt");
                if (settings != null)
                {
                    // Only the page's checkbox states and its HR, Min, Sec, Multi and TrialCount
                    // values are set here. The wheels move to these values later, when Reset(true)
                    // and ResetMulti(true) run on the pivot's first load. Any exception in this
                    // block, including a failed cast of RootFrame.Content, is swallowed, and the
                    // remaining assignments are skipped.
                    ZennelixSettings DeseredApp = settings.DeserializeSerializeXml<ZennelixSettings>();
                    ((MainPage)RootFrame.Content).chkPreventLock.IsChecked = DeseredApp.Lock;
                    ((MainPage)RootFrame.Content).chkRunLocked.IsChecked = DeseredApp.RunWhenLocked;
                    ((MainPage)RootFrame.Content).chkVibrate.IsChecked = DeseredApp.Vibrate;
                    ((MainPage)RootFrame.Content).HR = DeseredApp.HR;
                    ((MainPage)RootFrame.Content).Min = DeseredApp.Min;
                    ((MainPage)RootFrame.Content).Sec = DeseredApp.Sec;
                    ((MainPage)RootFrame.Content).Multi = DeseredApp.Multi;
                    ((MainPage)((ContentControl)RootFrame).Content).TrialCount = DeseredApp.TrialCount;
                    // Passing false for either flag changes nothing, because LockingScreen only
                    // ever sets a mode to Disabled.
                    BackGroundFunctions.LockingScreen(DeseredApp.Lock, DeseredApp.RunWhenLocked);
                }
                else
                {
                    ((MainPage)RootFrame.Content).HR = 12;
                    ((MainPage)RootFrame.Content).Min = 59;
                    ((MainPage)RootFrame.Content).Sec = 59;
                    // Index 12, 59, 59 is the wheels' zero position in the encoding MainPage uses,
                    // so a first run starts with an empty countdown.
                    BackGroundFunctions.LockingScreen(true, true);
                }
            }
            catch
            {
            }
        }

        private void RootFrame_NavigationFailed(object sender, NavigationFailedEventArgs e)
        {
            if (Debugger.IsAttached)
            {
                // A navigation has failed; break into the debugger
                Debugger.Break();
            }
        }

        /// <summary>
        /// Only the stopwatch timer is stopped. The countdown keeps ticking with PauseTimer set:
        /// timer_Tick still measures wall-clock time and can raise the alarm, but it does not move
        /// the wheels.
        /// </summary>
        void RootFrame_Obscured(object sender, ObscuredEventArgs e)
        {
            if (((MainPage)RootFrame.Content).stopwatchTimer.IsEnabled)
            {
                ((MainPage)RootFrame.Content).stopwatchTimer.Stop();
                ReStartstopwatchTimer = true;
            }
            if (((MainPage)RootFrame.Content).timer.IsEnabled)
            {
                ((MainPage)RootFrame.Content).PauseTimer = true;
                Restarttimer = true;
            }
            // The list is only cleared here, and nothing is added to it.
            MultiTimer.Clear();
        }

        /// <summary>
        /// Each flag is cleared after use, so a later Unobscured without a matching Obscured
        /// restarts nothing.
        /// </summary>
        void RootFrame_Unobscured(object sender, EventArgs e)
        {
            if (ReStartstopwatchTimer)
            {
                ((MainPage)RootFrame.Content).stopwatchTimer.Start();
                ReStartstopwatchTimer = false;
            }
            if (Restarttimer)
            {
                ((MainPage)RootFrame.Content).PauseTimer = false;
                Restarttimer = false;
            }
        }

        /// <summary>
        /// FileMode.Create replaces any earlier content, so the file always holds only the latest
        /// settings. Errors are swallowed and nothing is saved.
        /// </summary>
        private void SaveDataToIsolatedStorage(string isoFileName, string value)
        {
            try
            {
                using (IsolatedStorageFile store = IsolatedStorageFile.GetUserStoreForApplication())
                {
                    using (var isoFileStream = new IsolatedStorageFileStream(isoFileName, System.IO.FileMode.Create, store))
                    using (var isoFileWriter = new StreamWriter(isoFileStream))
                    {
                        // Newlines are removed because ReadIsolateStorage reads back only the
                        // first line of the file.
                        isoFileWriter.Write(value.Replace("\r", "").Replace("\n", ""));
                    }
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// HR, Min and Sec come straight from the wheels' SelectedIndex, so they are stored in the
        /// same reversed encoding that btnStart_Click uses. If any IsChecked is null, the (bool)
        /// cast throws, the catch drops the save, and the previous file stays.
        /// </summary>
        private void SaveSettings()
        {
            try
            {
                ZennelixSettings settings = new ZennelixSettings()
                {
                    Lock = (bool)((MainPage)RootFrame.Content).chkPreventLock.IsChecked,
                    RunWhenLocked = (bool)((MainPage)RootFrame.Content).chkRunLocked.IsChecked,
                    Vibrate = (bool)((MainPage)RootFrame.Content).chkVibrate.IsChecked,
                    HR = ((MainPage)RootFrame.Content).Th.SelectedIndex,
                    Min = ((MainPage)RootFrame.Content).Tm.SelectedIndex,
                    Sec = ((MainPage)RootFrame.Content).TS.SelectedIndex,
                    Multi = ((MainPage)RootFrame.Content).Multi,
                    TrialCount = ((MainPage)((ContentControl)RootFrame).Content).TrialCount,
                };
                // The file name matches the one ReLoadStorage reads.
                SaveDataToIsolatedStorage("ZennelixTimer.txt", settings.SerializeToXML());
            }
            catch
            {
            }
        }
    }
}
