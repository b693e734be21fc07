namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoLimiteCredito.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoLimiteCredito : ReportClass
    {
        public infRangoLimiteCredito()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoLimiteCredito.rpt"; }
            set { }
        }
    }
}
