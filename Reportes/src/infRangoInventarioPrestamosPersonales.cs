namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoInventarioPrestamosPersonales.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoInventarioPrestamosPersonales : ReportClass
    {
        public infRangoInventarioPrestamosPersonales()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoInventarioPrestamosPersonales.rpt"; }
            set { }
        }
    }
}
