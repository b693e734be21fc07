namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout impPagare2.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class impPagare2 : ReportClass
    {
        public impPagare2()
        {
        }

        public override string ResourceName
        {
            get { return "impPagare2.rpt"; }
            set { }
        }
    }
}
