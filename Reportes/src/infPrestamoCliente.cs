namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infPrestamoCliente.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infPrestamoCliente : ReportClass
    {
        public infPrestamoCliente()
        {
        }

        public override string ResourceName
        {
            get { return "infPrestamoCliente.rpt"; }
            set { }
        }
    }
}
