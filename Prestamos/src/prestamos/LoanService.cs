/*
 * Computes amortized loan figures from a Loan's principal, annual percentage rate and term, and
 * both totals recompute the monthly payment and multiply it by the same year-plus-month payment
 * count.
 */
using System;

namespace prestamos
{
    public class LoanService
    {
        public double CalculateMonthlyPayment(Loan loan)
        {
            // Turns the annual percentage into a monthly fraction, e.g. 6 becomes 0.06 / 12 =
            // 0.005.
            double monthlyInterestRate = (loan.InterestRate / 100) / 12;
            int numberOfPayments = loan.Years * 12 + loan.Months;
            // With a zero rate the annuity denominator below would be zero, so the principal is
            // split evenly instead.
            if (monthlyInterestRate == 0)
            {
                return loan.Principal / numberOfPayments;
            }
            double factor = monthlyInterestRate * Math.Pow(1 + monthlyInterestRate, numberOfPayments);
            double denominator = Math.Pow(1 + monthlyInterestRate, numberOfPayments) - 1;
            // Standard annuity payment P·r(1+r)^n / ((1+r)^n − 1).
            return loan.Principal * (factor / denominator);
        }

        public double CalculateTotalInterestPaid(Loan loan)
        {
            double monthlyPayment = CalculateMonthlyPayment(loan);
            int numberOfPayments = loan.Years * 12 + loan.Months;
            return monthlyPayment * numberOfPayments - loan.Principal;
        }

        public double CalculateTotalAmountPaid(Loan loan)
        {
            double monthlyPayment = CalculateMonthlyPayment(loan);
            int numberOfPayments = loan.Years * 12 + loan.Months;
            return monthlyPayment * numberOfPayments;
        }
    }
}
