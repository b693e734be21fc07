namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoPrestamosCancelados.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoPrestamosCancelados : ReportClass
    {
        public infRangoPrestamosCancelados()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoPrestamosCancelados.rpt"; }
            set { }
        }
    }
}
