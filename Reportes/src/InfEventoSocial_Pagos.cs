namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfEventoSocial_Pagos.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfEventoSocial_Pagos : ReportClass
    {
        public InfEventoSocial_Pagos()
        {
        }

        public override string ResourceName
        {
            get { return "InfEventoSocial_Pagos.rpt"; }
            set { }
        }
    }
}
