namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoDesgloseCuotaPlanilla.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoDesgloseCuotaPlanilla : ReportClass
    {
        public infRangoDesgloseCuotaPlanilla()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoDesgloseCuotaPlanilla.rpt"; }
            set { }
        }
    }
}
