/*
 * Runs a stopwatch page: the start, pause, reset and record buttons change a running flag and an
 * accumulated TimeSpan, while a handler on every rendered frame adds the wall-clock time since the
 * previous frame to that total and writes it to two labels. Recorded laps go into an observable
 * collection that the list box shows newest first, each with its gap to the previous lap and to
 * the first lap. The frame handler also resets the count after an hour. Orientation changes switch
 * the layout between a vertical and a horizontal arrangement, and other orientation values leave
 * it unchanged.
 */
using System;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Media;

using Microsoft.Phone.Controls;

namespace Stopwatch
{
    /// <summary>
    /// 主页类
    /// </summary>
    public partial class MainPage : PhoneApplicationPage
    {
        // 用于存储计时记录的集合
        public ObservableCollection<RecordData> RecordDatas { get; set; }

        // 类属性
        private DateTime _prevTime = DateTime.Now;  //前一次的时间
        private TimeSpan _ts = TimeSpan.Zero;       //总时间
        private bool _playing;                    //表示是否已经使之工作

        // 构造函数
        public MainPage()
        {
            this.InitializeComponent();
            this.OrientationChanged += new EventHandler<OrientationChangedEventArgs>(MainPage_OrientationChanged);  //方向改变函数
            //通过引用CompositionTarget.Rendering事件来实现主循环更新
            CompositionTarget.Rendering += new EventHandler(CompositionTarget_Rendering);
            // 创建用于绑定的数据集合并关联控件的 ItemsSource
            RecordDatas = new ObservableCollection<RecordData>();
            this.lbRecord.ItemsSource = RecordDatas;
        }

        private void CompositionTarget_Rendering(object sender, EventArgs e)
        {
            // 若工作状态为真，则激活；这个主循环非常重要，要注意优化性能
            if (_playing)
            {
                //计算时间差得出总时间，并显示出来
                _ts += DateTime.Now - _prevTime;
                // Only the minute and second components are shown; the one-hour reset below keeps
                // minutes within 0 to 59.
                lblShow.Text = _ts.Minutes.ToString("00") + ":" + _ts.Seconds.ToString("00");
                lblShow2.Text = "." + _ts.Milliseconds.ToString("000");
            }
            // This runs even while paused, so the first frame after a resume adds only one frame's
            // interval and the paused time is never counted.
            _prevTime = DateTime.Now;  //更新时间差
            // 检查计时是否超过 1 个小时，若是则触发复位
            // 考虑到显示的数据位数，复位更好
            if (_ts.Hours >= 1)
            {
                MessageBox.Show("计时器超过了 1 个小时，将被复位", "提示", MessageBoxButton.OK);
                // After the message is dismissed, the reset call takes its non-zero branch, which
                // stops the count and zeroes it but keeps the records.
                btnReset_Click(null, null);
            }
        }

        // 在方向改变后触发
        private void MainPage_OrientationChanged(object sender, OrientationChangedEventArgs e)
        {
            //在方向改变后，调整各个组件的布局
            if (e.Orientation == PageOrientation.LandscapeLeft || e.Orientation == PageOrientation.LandscapeRight)
            {
                this.container.Orientation = System.Windows.Controls.Orientation.Horizontal;
                this.container.Width = 800;
                this.container.Height = 480;
                this.lbRecord.Width = 340;  //固定的长度
                this.lbRecord.Height = 460;
            }
            else if (e.Orientation == PageOrientation.PortraitUp || e.Orientation == PageOrientation.PortraitDown)
            {
                this.container.Orientation = System.Windows.Controls.Orientation.Vertical;
                this.container.Width = 480;
                this.container.Height = 800;
                this.lbRecord.Width = 420;  //固定的长度
                this.lbRecord.Height = 300;
            }
        }

        private void btnStart_Click(object sender, RoutedEventArgs e)
        {
            // 若工作状态不为真，则初始化时间差对象
            if (!_playing)
            {
                // Restarts the frame baseline so the first frame does not add time that passed
                // while stopped.
                _prevTime = DateTime.Now;
                _playing = true;  //启动工作状态
            }
        }

        private void btnPause_Click(object sender, RoutedEventArgs e)
        {
            _playing = false;  //关闭工作状态
        }

        private void btnReset_Click(object sender, RoutedEventArgs e)
        {
            // A press with time on the counter only zeroes the count, so a second press is needed
            // to clear the records.
            if (_ts == TimeSpan.Zero)  //如果当前计数为0，则清空记录
            {
                RecordDatas.Clear();
            }
            else  //否则复位计数器到初始状态
            {
                _playing = false;  //关闭工作状态
                _ts = TimeSpan.Zero;
                lblShow.Text = "00:00";
                lblShow2.Text = ".000";
            }
        }

        private void btnRecord_Click(object sender, RoutedEventArgs e)
        {
            //计数为0时，给出警告
            if (_ts == TimeSpan.Zero) { MessageBox.Show("计时器还没有计数", "提示", MessageBoxButton.OK); return; }

            //创建一个RecordData，保存时间
            RecordData rd = new RecordData()
            { Id = 1, Duration = _ts, ElapsedFirst = TimeSpan.Zero, ElapsedPrev = TimeSpan.Zero };

            //如果集合非空，则添加第一次计时的ElapsedFirst ElapsedPrev Id
            if (RecordDatas.Count > 0)
            {
                rd.Id = RecordDatas[0].Id + 1;
                // Records are inserted at the front, so index 0 is the newest record and the last
                // index is the first one. For example, laps at 5 s, 12 s and 20 s give the third
                // record an ElapsedPrev of 8 s and an ElapsedFirst of 15 s. A lap recorded after a
                // reset can give negative values.
                rd.ElapsedPrev = rd.Duration - RecordDatas[0].Duration; //当前记录时间-Id为上一个数的记录
                rd.ElapsedFirst = rd.Duration - RecordDatas[RecordDatas.Count - 1].Duration; //当前记录时间-Id为1的记录
            }

            //将时间插入到集合中
            RecordDatas.Insert(0, rd);
        }

        private void btnAbout_Click(object sender, RoutedEventArgs e)
        {
            //跳转到About.xaml页
            NavigationService.Navigate(new Uri("/About.xaml", UriKind.Relative));
        }
    }
}
