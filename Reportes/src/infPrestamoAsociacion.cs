namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infPrestamoAsociacion.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infPrestamoAsociacion : ReportClass
    {
        public infPrestamoAsociacion()
        {
        }

        public override string ResourceName
        {
            get { return "infPrestamoAsociacion.rpt"; }
            set { }
        }
    }
}
