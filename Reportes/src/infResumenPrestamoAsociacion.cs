namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infResumenPrestamoAsociacion.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infResumenPrestamoAsociacion : ReportClass
    {
        public infResumenPrestamoAsociacion()
        {
        }

        public override string ResourceName
        {
            get { return "infResumenPrestamoAsociacion.rpt"; }
            set { }
        }
    }
}
