namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout impRetiroAporteRECIBO.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class impRetiroAporteRECIBO : ReportClass
    {
        public impRetiroAporteRECIBO()
        {
        }

        public override string ResourceName
        {
            get { return "impRetiroAporteRECIBO.rpt"; }
            set { }
        }
    }
}
