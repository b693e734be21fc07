// Stand-in for Xamarin.CommunityToolkit. The phone calculator (Prestamos/src/prestamos) imports
// the namespace Xamarin.CommunityToolkit.Extensions in MainPage and declares the toolkit's XAML
// namespace in LoanEntryPage, but calls none of its members; this holds that namespace and no more.
namespace Xamarin.CommunityToolkit.Extensions
{
    /// <summary>The toolkit's navigation extensions; the app calls none of them.</summary>
    public static class NavigationExtensions
    {
    }
}
