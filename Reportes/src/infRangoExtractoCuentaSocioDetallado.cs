namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoExtractoCuentaSocioDetallado.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoExtractoCuentaSocioDetallado : ReportClass
    {
        public infRangoExtractoCuentaSocioDetallado()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoExtractoCuentaSocioDetallado.rpt"; }
            set { }
        }
    }
}
