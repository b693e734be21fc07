namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfLiquidacionResumendeSaldo.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfLiquidacionResumendeSaldo : ReportClass
    {
        public InfLiquidacionResumendeSaldo()
        {
        }

        public override string ResourceName
        {
            get { return "InfLiquidacionResumendeSaldo.rpt"; }
            set { }
        }
    }
}
