namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoPlanillasCobradas.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoPlanillasCobradas : ReportClass
    {
        public infRangoPlanillasCobradas()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoPlanillasCobradas.rpt"; }
            set { }
        }
    }
}
