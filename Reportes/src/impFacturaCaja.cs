namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout impFacturaCaja.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class impFacturaCaja : ReportClass
    {
        public impFacturaCaja()
        {
        }

        public override string ResourceName
        {
            get { return "impFacturaCaja.rpt"; }
            set { }
        }
    }
}
