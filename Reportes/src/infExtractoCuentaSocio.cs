namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infExtractoCuentaSocio.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infExtractoCuentaSocio : ReportClass
    {
        public infExtractoCuentaSocio()
        {
        }

        public override string ResourceName
        {
            get { return "infExtractoCuentaSocio.rpt"; }
            set { }
        }
    }
}
