namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infDesgloseCuotasCobradas.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infDesgloseCuotasCobradas : ReportClass
    {
        public infDesgloseCuotasCobradas()
        {
        }

        public override string ResourceName
        {
            get { return "infDesgloseCuotasCobradas.rpt"; }
            set { }
        }
    }
}
