/*
 * Wraps one asynchronous SQLite connection to store and look up Loan rows, creating their table on
 * construction.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using SQLite;

namespace prestamos
{
    public class LoanDatabase
    {
        private readonly SQLiteAsyncConnection _database;

        public LoanDatabase(string dbPath)
        {
            _database = new SQLiteAsyncConnection(dbPath);
            // Blocks until the table exists, so every later query can rely on it.
            _database.CreateTableAsync<Loan>().Wait();
        }

        public Task<List<Loan>> GetLoansAsync()
        {
            return _database.Table<Loan>().ToListAsync();
        }

        public Task<Loan> GetLoanAsync(int id)
        {
            // Yields null when no row has this ID.
            return _database.Table<Loan>().Where(i => i.ID == id).FirstOrDefaultAsync();
        }

        public Task<int> SaveLoanAsync(Loan loan)
        {
            // A nonzero ID is treated as an existing row to update; zero means a new row to
            // insert.
            if (loan.ID != 0)
                return _database.UpdateAsync(loan);
            else
                return _database.InsertAsync(loan);
        }

        public Task<int> DeleteLoanAsync(Loan loan)
        {
            return _database.DeleteAsync(loan);
        }
    }
}
