namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infOrdenEmitida.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infOrdenEmitida : ReportClass
    {
        public infOrdenEmitida()
        {
        }

        public override string ResourceName
        {
            get { return "infOrdenEmitida.rpt"; }
            set { }
        }
    }
}
