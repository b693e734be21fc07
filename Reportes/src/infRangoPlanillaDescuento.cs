namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoPlanillaDescuento.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoPlanillaDescuento : ReportClass
    {
        public infRangoPlanillaDescuento()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoPlanillaDescuento.rpt"; }
            set { }
        }
    }
}
