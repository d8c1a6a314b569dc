/*
 * A user control whose only code loads its XAML-defined content through InitializeComponent.
 */
using System.Windows;
using System.Windows.Controls;
using System.Resources;
using Microsoft.Phone.Marketplace;
using Microsoft.Phone.Tasks;
using Microsoft.Phone.Info;
using Microsoft.Phone.Shell;
using Microsoft.Devices;
using TimerStopWatch.language;
using Microsoft.Xna.Framework.Media;

namespace TimerStopWatch
{
    public partial class ctlLogo : UserControl
    {

        public ctlLogo()
        {
            InitializeComponent();
        }
    }
}
