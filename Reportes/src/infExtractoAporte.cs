namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infExtractoAporte.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infExtractoAporte : ReportClass
    {
        public infExtractoAporte()
        {
        }

        public override string ResourceName
        {
            get { return "infExtractoAporte.rpt"; }
            set { }
        }
    }
}
