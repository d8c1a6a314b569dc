/*
 * Code-behind for a Windows Phone about page whose three button handlers each launch a built-in
 * phone task: the store review page, a store search with fixed terms, or a prefilled email draft.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Ink;
using System.Windows.Media.Animation;
using Microsoft.Phone.Controls;

using Microsoft.Phone.Tasks;

namespace Stopwatch
{
    public partial class About : PhoneApplicationPage
    {
        public About()
        {
            InitializeComponent();
        }

        private void btnRating_Click(object sender, RoutedEventArgs e)
        {
            // Each click builds a new task and shows it, so the app leaves the foreground while
            // the task runs.
            MarketplaceReviewTask marketplaceReviewTask = new MarketplaceReviewTask();
            marketplaceReviewTask.Show();
        }

        private void btnApp_Click(object sender, RoutedEventArgs e)
        {
            MarketplaceSearchTask marketplaceSearchTask = new MarketplaceSearchTask();
            marketplaceSearchTask.SearchTerms = "ixlero";
            marketplaceSearchTask.Show();
        }

        private void btnEmail_Click(object sender, RoutedEventArgs e)
        {
            // Subject and recipient are preset, but the user can still edit them before sending.
            EmailComposeTask emailComposeTask = new EmailComposeTask();
            emailComposeTask.Subject = "hello ixlero";
            emailComposeTask.To = "ixlero@mail.example";
            emailComposeTask.Show();
        }
    }
}
