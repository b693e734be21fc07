// Stand-in for MarcTron.Admob (assembly Plugin.MtAdmob): the AdMob banner view and interstitials
// that the phone calculator (Prestamos/src/prestamos) uses. There is no ad network here: the
// banner is an empty view that shows nothing, no interstitial ever loads, and showing one does
// nothing. Only the members the app calls are here.
using System;
using Xamarin.Forms;

namespace MarcTron.Plugin.Extra
{
    /// <summary>The banner sizes the app names in code and XAML.</summary>
    public enum BannerSize
    {
        Smart,
        SmartBanner,
        AnchoredAdaptive
    }
}

namespace MarcTron.Plugin.Controls
{
    /// <summary>An ad banner: an empty view that shows no ad.</summary>
    public class MTAdView : View
    {
        public string AdsId { get; set; }
        public MarcTron.Plugin.Extra.BannerSize AdSize { get; set; }
        public bool AutoSize { get; set; }
    }
}

namespace MarcTron.Plugin
{
    public interface IMTAdmob
    {
        /// <summary>Raised when an interstitial has loaded; no interstitial loads here.</summary>
        event EventHandler OnInterstitialLoaded;
        void ShowInterstitial();
    }

    public static class CrossMTAdmob
    {
        static readonly IMTAdmob current = new SinAnuncios();

        public static IMTAdmob Current
        {
            get { return current; }
        }

        class SinAnuncios : IMTAdmob
        {
            public event EventHandler OnInterstitialLoaded { add { } remove { } }

            public void ShowInterstitial()
            {
            }
        }
    }
}
