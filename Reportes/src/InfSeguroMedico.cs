namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfSeguroMedico.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfSeguroMedico : ReportClass
    {
        public InfSeguroMedico()
        {
        }

        public override string ResourceName
        {
            get { return "InfSeguroMedico.rpt"; }
            set { }
        }
    }
}
