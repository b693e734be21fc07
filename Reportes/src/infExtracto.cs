namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infExtracto.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infExtracto : ReportClass
    {
        public infExtracto()
        {
        }

        public override string ResourceName
        {
            get { return "infExtracto.rpt"; }
            set { }
        }
    }
}
