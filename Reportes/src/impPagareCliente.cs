namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout impPagareCliente.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class impPagareCliente : ReportClass
    {
        public impPagareCliente()
        {
        }

        public override string ResourceName
        {
            get { return "impPagareCliente.rpt"; }
            set { }
        }
    }
}
