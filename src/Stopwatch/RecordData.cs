/*
 * Holds one recorded lap: its sequence number, the total elapsed time when it was recorded, and
 * its differences from the first record and from the previous record. The page fills in all of
 * these when a lap is taken.
 */
using System;
using System.ComponentModel;

namespace Stopwatch
{
    /// <summary>
    /// 用于保存计数器的记录的类
    /// </summary>
    public class RecordData
    {
        //记录的编号
        public int Id { get; set; }
        /// <summary>
        /// 表示TimeSpan 作为从原点开始的两个时间之间的差，注意是用的是两个时间点相减（零点时）
        /// 故显示时必须使用零点的时间格式化。
        /// </summary>
        public TimeSpan Duration { get; set; }          //Elapsed的绝对记录时间
        /// <summary>
        /// Zero for the first record, and negative when the lap is taken after the counter was
        /// reset.
        /// </summary>
        public TimeSpan ElapsedFirst { get; set; }      //与初始计数的记录时间相差的时间
        public TimeSpan ElapsedPrev { get; set; }       //与上一个计数的记录时间相差的时间

        // 下面是属性改变通知
        #region implementation
        /// <summary>
        /// 属性改变时的事件
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        private void RaisePropertyChanged(string propertyName)
        {
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }
        #endregion
    }
}
