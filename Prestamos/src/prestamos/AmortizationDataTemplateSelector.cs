using Xamarin.Forms;

namespace prestamos
{
    /// <summary>
    /// Picks the row template of the amortization list: yearly summary rows get
    /// YearlySummaryTemplate, every monthly row RegularTemplate.
    /// </summary>
    public class AmortizationDataTemplateSelector : DataTemplateSelector
    {
        public DataTemplate RegularTemplate { get; set; }
        public DataTemplate YearlySummaryTemplate { get; set; }

        protected override DataTemplate OnSelectTemplate(object item, BindableObject container)
        {
            var row = item as AmortizationItem;
            return row != null && row.IsYearlySummary ? YearlySummaryTemplate : RegularTemplate;
        }
    }
}
