namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfLiquidacionPORcasaComercial.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfLiquidacionPORcasaComercial : ReportClass
    {
        public InfLiquidacionPORcasaComercial()
        {
        }

        public override string ResourceName
        {
            get { return "InfLiquidacionPORcasaComercial.rpt"; }
            set { }
        }
    }
}
