namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout impReciboCaja.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class impReciboCaja : ReportClass
    {
        public impReciboCaja()
        {
        }

        public override string ResourceName
        {
            get { return "impReciboCaja.rpt"; }
            set { }
        }
    }
}
