namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout impRetiroAporte.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class impRetiroAporte : ReportClass
    {
        public impRetiroAporte()
        {
        }

        public override string ResourceName
        {
            get { return "impRetiroAporte.rpt"; }
            set { }
        }
    }
}
