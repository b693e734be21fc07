namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoCobroPrestamosPersonales.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoCobroPrestamosPersonales : ReportClass
    {
        public infRangoCobroPrestamosPersonales()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoCobroPrestamosPersonales.rpt"; }
            set { }
        }
    }
}
