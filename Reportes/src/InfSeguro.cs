namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfSeguro.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfSeguro : ReportClass
    {
        public InfSeguro()
        {
        }

        public override string ResourceName
        {
            get { return "InfSeguro.rpt"; }
            set { }
        }
    }
}
