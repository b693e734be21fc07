namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout impOrdenEmitida_DETALLE.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class impOrdenEmitida_DETALLE : ReportClass
    {
        public impOrdenEmitida_DETALLE()
        {
        }

        public override string ResourceName
        {
            get { return "impOrdenEmitida_DETALLE.rpt"; }
            set { }
        }
    }
}
