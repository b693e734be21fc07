namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfExtractoSeguroMedico.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfExtractoSeguroMedico : ReportClass
    {
        public InfExtractoSeguroMedico()
        {
        }

        public override string ResourceName
        {
            get { return "InfExtractoSeguroMedico.rpt"; }
            set { }
        }
    }
}
