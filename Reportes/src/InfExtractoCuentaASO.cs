namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfExtractoCuentaASO.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfExtractoCuentaASO : ReportClass
    {
        public InfExtractoCuentaASO()
        {
        }

        public override string ResourceName
        {
            get { return "InfExtractoCuentaASO.rpt"; }
            set { }
        }
    }
}
