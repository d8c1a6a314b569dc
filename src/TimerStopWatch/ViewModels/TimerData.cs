/*
 * A view model for the time pickers and the list of stopwatches. The constructor fills the picker
 * lists with two-digit strings counting down, padded with empty entries. AddMutiClass grows or
 * shrinks the MultiTimer collection to match a chosen count, and LastCount keeps a repeat call
 * with the same count from doing anything. Each collection property raises PropertyChanged when it
 * is replaced; changes to the items inside reach bindings through ObservableCollection itself.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace TimerStopWatch.ViewModels
{
    public class TimerData : INotifyPropertyChanged
    {
        private ObservableCollection<string> _Hours = new ObservableCollection<string>();

        private ObservableCollection<string> _minutes = new ObservableCollection<string>();
        private ObservableCollection<string> _multiPick = new ObservableCollection<string>();
        private ObservableCollection<MultiTimer> _multiTimer = new ObservableCollection<MultiTimer>();
        private ObservableCollection<string> _seconds = new ObservableCollection<string>();
        private ObservableCollection<string> _spmill = new ObservableCollection<string>();
        private ObservableCollection<string> _spminutes = new ObservableCollection<string>();

        public TimerData()
        {
            Seconds.Add("");
            Minutes.Add("");
            Hours.Add("");

            SPMinutes.Add("");
            SPMillSec.Add("");

            // multiPick gets "01" to "07" and a trailing empty entry but no leading one.
            multiPick.Add("01");
            multiPick.Add("02");
            multiPick.Add("03");
            multiPick.Add("04");
            multiPick.Add("05");
            multiPick.Add("06");
            multiPick.Add("07");
            multiPick.Add("");

            // Counting down from 59 gives Seconds and Minutes 62 entries each: "", "59" through
            // "00", "". Hours only takes 12 through 00, so it has 15 entries.
            for (int i = 59; i > -1; i--)
            {
                string value = i.ToString();
                // Adding the int 0 to a string concatenates, so 7 becomes "07".
                if (i.ToString().Length == 1) value = 0 + i.ToString();
                Seconds.Add(value);

                Minutes.Add(value);

                if (i <= 12)
                    Hours.Add(value);
            }

            // SPMinutes gets 99 through 00 (102 entries with the blanks), and SPMillSec gets 09
            // through 00 (12 entries).
            for (int i = 99; i > -1; i--)
            {
                string value = i.ToString();
                if (i.ToString().Length == 1) value = 0 + i.ToString();
                SPMinutes.Add(value);

                if (i <= 9)
                    SPMillSec.Add(value);
            }

            Seconds.Add("");
            SPMillSec.Add("");
            SPMinutes.Add("");
            Minutes.Add("");
            Hours.Add("");

            // Starting at -1 means the first AddMutiClass call always acts, even when Count is 0.
            LastCount = -1;
        }

        /// <summary>
        /// Whenever Count changes, the collection is brought to Count + 1 controls.
        /// </summary>
        public void AddMutiClass(int Count)
        {
            int LastMulti = MultiTimer.Count;

            if (LastCount != Count)
            {
                // For example, with 5 controls and Count 2, the loop removes 5 - 1 - 2 = 2 and
                // leaves 3.
                if (Count < LastMulti)
                {
                    for (int i = 0; i < LastMulti - 1 - Count; i++)
                    {
                        MultiTimer.RemoveAt(MultiTimer.Count - 1);
                    }
                }
                else if (Count == 0)
                {
                    MultiTimer.Add(new MultiTimer());
                }
                else if (LastMulti < Count + 1)
                {
                    // For example, with 1 control and Count 3, the loop adds 3 to reach 4. When
                    // Count equals the current size, it adds 1.
                    for (int i = 0; i < Count + 1 - LastMulti; i++)
                    {
                        MultiTimer.Add(new MultiTimer());
                    }
                }
            }

            LastCount = Count;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void OnPropertyChanged(string propertyName)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
        }

        public ObservableCollection<string> Hours
        {
            get
            {
                return _Hours;
            }
            set
            {
                _Hours = value;

                RaisePropertyChanged("Hours");
            }
        }

        public int LastCount { get; set; }

        public ObservableCollection<string> Minutes
        {
            get
            {
                return _minutes;
            }
            set
            {
                _minutes = value;

                RaisePropertyChanged("Minutes");
            }
        }

        public ObservableCollection<string> multiPick
        {
            get
            {
                return _multiPick;
            }
            set
            {
                _multiPick = value;
                RaisePropertyChanged("multiPick");
            }
        }

        /// <summary>
        /// The property shares its name with the control type. Inside this class, MultiTimer.Count
        /// reads the property, while new MultiTimer() still creates the control.
        /// </summary>
        public ObservableCollection<MultiTimer> MultiTimer
        {
            get
            {
                return _multiTimer;
            }
            set
            {
                _multiTimer = value;

                RaisePropertyChanged("MultiTimer");
            }
        }

        public ObservableCollection<string> Seconds
        {
            get
            {
                return _seconds;
            }
            set
            {
                _seconds = value;

                RaisePropertyChanged("Seconds");
            }
        }

        public ObservableCollection<string> SPMillSec
        {
            get
            {
                return _spmill;
            }
            set
            {
                _spmill = value;

                RaisePropertyChanged("SPMillSec");
            }
        }

        public ObservableCollection<string> SPMinutes
        {
            get
            {
                return _spminutes;
            }
            set
            {
                _spminutes = value;

                RaisePropertyChanged("SPMinutes");
            }
        }

        /// <summary>
        /// Works the same as OnPropertyChanged; the property setters call this one.
        /// </summary>
        protected void RaisePropertyChanged(string name)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(name));
        }
    }
}
