namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infTipoFormaCobro.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infTipoFormaCobro : ReportClass
    {
        public infTipoFormaCobro()
        {
        }

        public override string ResourceName
        {
            get { return "infTipoFormaCobro.rpt"; }
            set { }
        }
    }
}
