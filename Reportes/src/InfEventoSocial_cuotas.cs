namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfEventoSocial_cuotas.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfEventoSocial_cuotas : ReportClass
    {
        public InfEventoSocial_cuotas()
        {
        }

        public override string ResourceName
        {
            get { return "InfEventoSocial_cuotas.rpt"; }
            set { }
        }
    }
}
