using System;

namespace prestamos
{
    /// <summary>
    /// One row of the amortization table: a month's instalment, or a yearly summary row
    /// (IsYearlySummary) that carries the totals up to that month.
    /// </summary>
    public class AmortizationItem
    {
        public int Month { get; set; }
        public DateTime Date { get; set; }
        public double PrincipalPayment { get; set; }
        public double InterestPayment { get; set; }
        public double RemainingBalance { get; set; }
        public bool IsYearlySummary { get; set; }
    }
}
