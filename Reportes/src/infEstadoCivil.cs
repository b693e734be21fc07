namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infEstadoCivil.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infEstadoCivil : ReportClass
    {
        public infEstadoCivil()
        {
        }

        public override string ResourceName
        {
            get { return "infEstadoCivil.rpt"; }
            set { }
        }
    }
}
