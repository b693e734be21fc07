namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout InfLiquidacionporfechaUtilizacion.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class InfLiquidacionporfechaUtilizacion : ReportClass
    {
        public InfLiquidacionporfechaUtilizacion()
        {
        }

        public override string ResourceName
        {
            get { return "InfLiquidacionporfechaUtilizacion.rpt"; }
            set { }
        }
    }
}
