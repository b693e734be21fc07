namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfLiquidacionDEcasaComercial.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfLiquidacionDEcasaComercial : ReportClass
    {
        public InfLiquidacionDEcasaComercial()
        {
        }

        public override string ResourceName
        {
            get { return "InfLiquidacionDEcasaComercial.rpt"; }
            set { }
        }
    }
}
