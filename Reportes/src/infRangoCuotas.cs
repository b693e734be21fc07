namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoCuotas.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoCuotas : ReportClass
    {
        public infRangoCuotas()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoCuotas.rpt"; }
            set { }
        }
    }
}
