namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infAporteRetiro.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infAporteRetiro : ReportClass
    {
        public infAporteRetiro()
        {
        }

        public override string ResourceName
        {
            get { return "infAporteRetiro.rpt"; }
            set { }
        }
    }
}
