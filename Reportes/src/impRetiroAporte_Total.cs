namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout impRetiroAporte_Total.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class impRetiroAporte_Total : ReportClass
    {
        public impRetiroAporte_Total()
        {
        }

        public override string ResourceName
        {
            get { return "impRetiroAporte_Total.rpt"; }
            set { }
        }
    }
}
