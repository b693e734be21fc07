namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infSolicitudAsociacion.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infSolicitudAsociacion : ReportClass
    {
        public infSolicitudAsociacion()
        {
        }

        public override string ResourceName
        {
            get { return "infSolicitudAsociacion.rpt"; }
            set { }
        }
    }
}
