/*
 * Loads one alarm WAV from the app's resources into an XNA SoundEffect and plays it. Load must run
 * before alarmStart. Load reads the sound and starts a 50 ms DispatcherTimer that calls
 * FrameworkDispatcher.Update, which XNA audio needs pumped when used outside an XNA game loop. If
 * the sound failed to load, alarmSound stays null, and alarmStart and alarmStop then show a
 * message box.
 */
using System;
using System.Windows;
using System.Windows.Resources;
using System.Windows.Threading;
using Microsoft.Xna.Framework;
using Microsoft.Xna.Framework.Audio;
namespace TimerStopWatch
{
    //A simple class to play the songs.
    public class XNAPlayMusic
    {
        private SoundEffect alarmSound;

        public void alarmStart()
        {
            try
            {
                alarmSound.Play();
            }
            catch (NullReferenceException)
            {
                MessageBox.Show("Can't play, coyoteSound is null.");
            }
        }

        public void alarmStop()
        {
            try
            {
                // A disposed SoundEffect cannot be played again until Load runs once more.
                alarmSound.Dispose();
            }
            catch (NullReferenceException)
            {
                MessageBox.Show("Can't play, coyoteSound is null.");
            }
        }

        public bool Loaded { get; set; }

        public void Load()
        {
            LoadSound("Sound/alarm_clock_2.wav", out alarmSound);

            // This timer is not kept in a field, so each call to Load starts another pumping
            // timer.
            DispatcherTimer dispatchTimer = new DispatcherTimer();
            dispatchTimer.Interval = TimeSpan.FromMilliseconds(50);
            dispatchTimer.Tick += (s, e) =>
            {
                try
                {
                    // Any exception from Update is swallowed, so the timer keeps ticking.
                    FrameworkDispatcher.Update();
                }
                catch
                {
                }
            };

            dispatchTimer.Start();
        }

        private void LoadSound(string SoundFilePath, out Microsoft.Xna.Framework.Audio.SoundEffect Sound)
        {
            // Loaded is set before the attempt, so it is true even when loading fails.
            Loaded = true;
            Sound = null;
            try
            {
                // A missing resource makes GetResourceStream return null, and reading .Stream then
                // throws the NullReferenceException caught below.
                StreamResourceInfo sri = Application.GetResourceStream(new Uri(SoundFilePath, UriKind.Relative));
                using (var stream = sri.Stream)
                {
                    Sound = SoundEffect.FromStream(stream);
                }
            }
            catch (NullReferenceException)
            {
                MessageBox.Show("Couldn't load sound " + SoundFilePath);
            }
        }

        private void LoadSoundInstance(string SoundFilePath, out Microsoft.Xna.Framework.Audio.SoundEffect Sound, out Microsoft.Xna.Framework.Audio.SoundEffectInstance SoundInstance)
        {
            Sound = null;
            SoundInstance = null;
            try
            {
                LoadSound(SoundFilePath, out Sound);
                // If LoadSound left Sound null, CreateInstance throws here, and a second message
                // box follows the one from LoadSound.
                SoundInstance = Sound.CreateInstance();
            }
            catch (NullReferenceException)
            {
                MessageBox.Show("Couldn't load sound instance " + SoundFilePath);
            }
        }
    }
}
