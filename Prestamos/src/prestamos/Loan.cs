using System;
using SQLite;

namespace prestamos
{
    /// <summary>
    /// A loan as the pages enter and show it and as LoanDatabase stores it in the Loan table.
    /// InterestRate is a yearly percentage; the term is Years plus Months.
    /// </summary>
    public class Loan
    {
        [PrimaryKey, AutoIncrement]
        public int ID { get; set; }
        public string Name { get; set; }
        public double Principal { get; set; }
        public double InterestRate { get; set; }
        public int Years { get; set; }
        public int Months { get; set; }
        public DateTime StartDate { get; set; }
        public double MonthlyPayment { get; set; }

        /// <summary>The term in years, with the months as a fraction of a year (2 years and 6 months is 2.5).</summary>
        [Ignore]
        public double YearsAndMonths
        {
            get { return Years + Months / 12.0; }
        }
    }
}
