/*
 * Starts the app with its main page inside a navigation stack, shares one lazily created loan
 * database, and passes resume events to any code subscribed to a static event.
 */
using System;
using System.IO;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace prestamos
{
    [XamlFilePath("App.xaml")]
    public partial class App : Application
    {
        static LoanDatabase database;
        public static event Action OnResumeAction;

        public App()
        {
            InitializeComponent();

            MainPage = new NavigationPage(new MainPage());
        }

        /// <summary>
        /// The database file in local app data is opened on first read and reused afterwards.
        /// </summary>
        public static LoanDatabase Database
        {
            get
            {
                if (database == null)
                {
                    database = new LoanDatabase(Path.Combine( Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),"Loans.db3"));
                }
                return database;
            }
        }

        protected override void OnStart()
        {
            // Handle when your app starts
        }

        protected override void OnSleep()
        {
            // Handle when your app sleeps
        }

        protected override void OnResume()
        {
            // With no subscribers the event is null, so resuming does nothing.
            OnResumeAction?.Invoke();
        }
    }
}
