namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoPagosAsociacion.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoPagosAsociacion : ReportClass
    {
        public infRangoPagosAsociacion()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoPagosAsociacion.rpt"; }
            set { }
        }
    }
}
