namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infCliente.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infCliente : ReportClass
    {
        public infCliente()
        {
        }

        public override string ResourceName
        {
            get { return "infCliente.rpt"; }
            set { }
        }
    }
}
