namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout impSolicitud_prestamo2.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class impSolicitud_prestamo2 : ReportClass
    {
        public impSolicitud_prestamo2()
        {
        }

        public override string ResourceName
        {
            get { return "impSolicitud_prestamo2.rpt"; }
            set { }
        }
    }
}
