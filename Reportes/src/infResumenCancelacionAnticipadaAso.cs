namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infResumenCancelacionAnticipadaAso.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infResumenCancelacionAnticipadaAso : ReportClass
    {
        public infResumenCancelacionAnticipadaAso()
        {
        }

        public override string ResourceName
        {
            get { return "infResumenCancelacionAnticipadaAso.rpt"; }
            set { }
        }
    }
}
