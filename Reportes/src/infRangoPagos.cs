namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoPagos.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoPagos : ReportClass
    {
        public infRangoPagos()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoPagos.rpt"; }
            set { }
        }
    }
}
