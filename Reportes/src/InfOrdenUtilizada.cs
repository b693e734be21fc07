namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfOrdenUtilizada.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfOrdenUtilizada : ReportClass
    {
        public InfOrdenUtilizada()
        {
        }

        public override string ResourceName
        {
            get { return "InfOrdenUtilizada.rpt"; }
            set { }
        }
    }
}
