namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;


    /// <summary>
    /// Typed wrapper for the report layout infRangoSocioPorCargo.rpt. The ResourceName setter ignores any value
    /// assigned.
    /// </summary>
    public class infRangoSocioPorCargo : ReportClass
    {
        public infRangoSocioPorCargo()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoSocioPorCargo.rpt"; }
            set { }
        }
    }
}
