/*
 * Main menu page of the loan calculator. It keeps a banner ad at the bottom of the page, and the
 * banner is rebuilt whenever the app resumes. Its buttons push the loan entry, loan list and
 * comparison pages, open a store review, or share the app. Back presses are handled on the
 * application's root navigation stack.
 */
using System;
using System.Linq;
using Xamarin.Forms;
using Xamarin.Essentials;
using MarcTron.Plugin;
using prestamos.Resources;
using MarcTron.Plugin.Controls;
using MarcTron.Plugin.Extra;
using System.Runtime.CompilerServices;
using Xamarin.CommunityToolkit.Extensions;
using Plugin.StoreReview;
using Plugin.Share;
using Plugin.Share.Abstractions;

namespace prestamos
{
    public partial class MainPage : ContentPage
    {
        /// <summary>
        /// Holds the banner most recently built by AccionOnResume; each rebuild replaces it.
        /// </summary>
        private MTAdView currentAdView;
        public MainPage()
        {
            InitializeComponent();

            // Called once directly so the banner shows on first display, then subscribed so every
            // resume builds a new one.
            AccionOnResume();
            App.OnResumeAction += AccionOnResume;
        }


        void AccionOnResume()
        {
            // On a platform other than Android or iOS no case matches, so the banner is built with
            // a null AdsId.
            string id = null;
            switch (Device.RuntimePlatform)
            {
                case "Android":
                    id = "ca-app-pub-0000000000000000/0000000000";
                    break;
                case "iOS":
                    id = "ca-app-pub-0000000000000000/1111111111";
                    break;
            }
            currentAdView = new MTAdView()
            {
                AdsId = id,
                HeightRequest = 100,
                BackgroundColor = Color.Transparent,

                Margin = new Thickness(0),
                VerticalOptions = LayoutOptions.EndAndExpand,
                AdSize = BannerSize.SmartBanner,
                AutoSize = true
            };
            // Clearing first keeps exactly one banner in the container; otherwise each resume
            // would stack another one.
            myAdViewContainer.Children.Clear();
            myAdViewContainer.Children.Add(currentAdView);
        }

        protected override bool OnBackButtonPressed()
        {
            // Works on the application's root navigation rather than this page's, removing the top
            // page and then returning to the root. At the root the default back handling closes the app.
            INavigation navigation = Application.Current.MainPage.Navigation;
            Page page = navigation.NavigationStack.LastOrDefault();
            if (navigation.NavigationStack.Count == 1)
                return base.OnBackButtonPressed();
            // With a stack of Main, Loans and LoanEntry, LoanEntry is removed and the pop returns
            // to Main. Returning true stops the default handling from popping again.
            navigation.RemovePage(page);
            navigation.PopToRootAsync();
            return true;

        }
        async void OnAddLoanButtonClicked(object sender, EventArgs e)
        {
            // Passes a new Loan instance as the binding context, so the entry page edits a fresh
            // loan.
            await Navigation.PushAsync(new LoanEntryPage { BindingContext = new Loan() });
        }

        async void OnViewLoansButtonClicked(object sender, EventArgs e)
        {
            await Navigation.PushAsync(new LoansPage());
        }

        async void OnCompareLoansButtonClicked(object sender, EventArgs e )
        {
           await Navigation.PushAsync(new LoanComparisonPage());
        }
        void MyProfileButton_Clicked(object sender, System.EventArgs e)
        {
        }
        async void btn_rate_Clicked(object sender, EventArgs e)
        {
            if (Device.RuntimePlatform == "Android")
            {
                // Sets the "_reseña" flag before the browser opens, so it is set whether or not a
                // rating is actually left.
                Xamarin.Essentials.Preferences.Set("_reseña", true);
                var uriAndroid = string.Empty;

                var appId = string.Empty;

                appId = "peltaro.prestamos";

                uriAndroid = "https://play.google.com/store/apps/details?id=" + appId;

                if (string.IsNullOrWhiteSpace(uriAndroid))
                {
                    return;
                }

               
                await CrossShare.Current.OpenBrowser(uriAndroid, new BrowserOptions
                {
                    UseSafariWebViewController = false
                }) ;

            }
            else
            {
                // Platforms other than Android use the in-app review request instead of a browser
                // link.
                OnAlertReview();
            }
        }

        async void OnAlertReview()
        {
            {
                await CrossStoreReview.Current.RequestReview(true);
                // Here the flag is set only after the review request's task completes.
                Xamarin.Essentials.Preferences.Set("_reseña", true);
            }
        }

        async void btn_share_Clicked(object sender, EventArgs e)
        {
            // Opens the system share sheet with the app link and localized title and text from
            // AppResources.
            await Share.RequestAsync(new ShareTextRequest
            {
                Uri = "https://peltaro.app/loans-calculator-pro",
                Title = $"{AppResources._loansCalculator}",
                Text = $"{AppResources._downloadThisApp}"
            });

        }
    }
}
