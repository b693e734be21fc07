namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfExtractoCuentasProveedor.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfExtractoCuentasProveedor : ReportClass
    {
        public InfExtractoCuentasProveedor()
        {
        }

        public override string ResourceName
        {
            get { return "InfExtractoCuentasProveedor.rpt"; }
            set { }
        }
    }
}
