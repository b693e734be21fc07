namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infResumenPrestamosClienteSaldo.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infResumenPrestamosClienteSaldo : ReportClass
    {
        public infResumenPrestamosClienteSaldo()
        {
        }

        public override string ResourceName
        {
            get { return "infResumenPrestamosClienteSaldo.rpt"; }
            set { }
        }
    }
}
