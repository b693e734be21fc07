/*
 * Shows the user's loans from App.Database in an observable collection that the page binds to
 * itself, reloading it each time the page appears or refresh is pressed. An empty result asks
 * whether to create a loan: yes opens the entry page, no pops this page. Choosing a loan opens its
 * detail page, and the amortization button opens a page bound to that button's CommandParameter. A
 * banner ad is built in the constructor and rebuilt on every app resume through
 * App.OnResumeAction.
 */
using MarcTron.Plugin.Extra;
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace prestamos
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class LoansPage : ContentPage
    {
        /// <summary>
        /// Backing field for SelectedLoan, whose setter also navigates.
        /// </summary>
        private Loan _selectedLoan;
        private MarcTron.Plugin.Controls.MTAdView currentAdView;
        public ObservableCollection<Loan> Loans { get; set; } = new ObservableCollection<Loan>();
        public Loan SelectedLoan
        {
            get => _selectedLoan;
            set
            {
                _selectedLoan = value;
                // Any assignment navigates at once, but a null value returns early in
                // OnLoanSelected, so clearing the selection does not open a page.
                OnLoanSelected(value);
            }
        }

        public LoansPage()
        {
            InitializeComponent();
            // Runs once now and again on each resume, so the banner is built here and replaced
            // later.
            AccionOnResume();
            App.OnResumeAction += AccionOnResume;
             
            Title = prestamos.Resources.AppResources._myLoans;
            BindingContext = this;
        }
        private void AccionOnResume()
        {
            string myAdsId = null;
            // Platforms other than iOS and Android leave myAdsId null.
            switch (Device.RuntimePlatform)
            {
                case Device.iOS:
                    myAdsId = "YOUR_IOS_AD_UNIT_ID";
                    break;
                case Device.Android:
                    myAdsId = "YOUR_ANDROID_AD_UNIT_ID";
                    break;
            }
            currentAdView = new MarcTron.Plugin.Controls.MTAdView
            {
                AdsId = myAdsId,
                HeightRequest = 100,
                BackgroundColor = Color.Transparent,
                Margin = 0,
                VerticalOptions = LayoutOptions.EndAndExpand,
                AdSize = BannerSize.SmartBanner,
                AutoSize = true
            };
            // Clearing first keeps the container at one banner however often this runs.
            myAdViewContainer.Children.Clear();
            myAdViewContainer.Children.Add(currentAdView); ;
        }

        /// <summary>
        /// Drops the top page and pops to the root; the press is then handled, so the default back
        /// handling neither pops again nor closes the app.
        /// </summary>
        protected override bool OnBackButtonPressed()
        {
            var currentPage = Application.Current.MainPage;
            var navigationPage = currentPage.Navigation;
            var existingPages = navigationPage.NavigationStack;
            var page = existingPages.LastOrDefault();
            navigationPage.RemovePage(page);
            navigationPage.PopToRootAsync();
            return true;
        }

        private void btn_home_Clicked(object sender, EventArgs e)
        {
            Navigation.PushAsync(new MainPage());
        }

        protected override async void OnAppearing()
        {
            base.OnAppearing();
            await LoadLoansAsync();
        }

        private async void OnRefreshButtonClicked(object sender, EventArgs e)
        {
            await LoadLoansAsync();
        }

        private async Task LoadLoansAsync()
        {
            // Emptied before the query is awaited, so the list shows nothing while loading.
            Loans.Clear();
            var loans = await App.Database.GetLoansAsync();
            
            foreach (var loan in loans)
            {
                Loans.Add(loan);
            }
            // Because OnAppearing reloads, coming back from the entry page with still no loans
            // asks the question again.
            if (loans.Count == 0)
            {
                if (await DisplayAlert(prestamos.Resources.AppResources._message, prestamos.Resources.AppResources._createLoan, prestamos.Resources.AppResources._yes, prestamos.Resources.AppResources._no))
                {
                    await Navigation.PushAsync(new LoanEntryPage() { BindingContext = new Loan() });
                }
                else
                {
                    await Navigation.PopAsync();
                    
                }
            }
        }

        private async void OnLoanSelected(Loan selectedLoan)
        {
            if (selectedLoan == null)
            {
                return;
            }

            // Clears the selection only after the push is awaited, so the same loan can be chosen
            // again later.
            await Navigation.PushAsync(new LoanDetailPage(selectedLoan));

            // Limpia la selección en el CollectionView
            LoansCollectionView.SelectedItem = null;
        }

        /// <summary>
        /// Handles the item-selected event; unlike the Loan overload it leaves the selection in
        /// place, and an item that is not a Loan reaches the detail page as null.
        /// </summary>
        private async void OnLoanSelected(object sender, SelectedItemChangedEventArgs e)
        {
            if (e.SelectedItem != null)
            {
                await Navigation.PushAsync(new LoanDetailPage(e.SelectedItem as Loan));
            }
        }

        private async void btn_amortization_Clicked(object sender, EventArgs e)
        {
            var button = sender as Button;
            // The button's CommandParameter carries the row's data; when it is null nothing is
            // opened.
            var associatedData = button?.CommandParameter; // Obtiene el dato asociado
            if (associatedData != null)
            {
                await Navigation.PushAsync(new LoanAmortizationPage() { BindingContext = associatedData });
            }
        }

    }
}
