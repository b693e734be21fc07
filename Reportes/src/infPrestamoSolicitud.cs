namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infPrestamoSolicitud.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infPrestamoSolicitud : ReportClass
    {
        public infPrestamoSolicitud()
        {
        }

        public override string ResourceName
        {
            get { return "infPrestamoSolicitud.rpt"; }
            set { }
        }
    }
}
