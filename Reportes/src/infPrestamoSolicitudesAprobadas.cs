/*
 * Typed wrapper for the embedded infPrestamoSolicitudesAprobadas.rpt layout. ResourceName names
 * the resource the base ReportClass loads, and Section1 through Section5 map in order to
 * ReportDefinition.Sections indices 0 through 4.
 */
namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;
    using System.ComponentModel;


    public class infPrestamoSolicitudesAprobadas : ReportClass
    {
        public infPrestamoSolicitudesAprobadas()
        {
        }

        public override string ResourceName
        {
            get { return "infPrestamoSolicitudesAprobadas.rpt"; }
            // Assignments are ignored, so the resource name cannot be redirected to another
            // layout.
            set { }
        }

        /// <summary>
        /// Browsable(false) hides these section properties from the property grid, and the Hidden
        /// serialization setting keeps the designer from writing them into generated code.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section1
        {
            get { return ReportDefinition.Sections[0];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section2
        {
            get { return ReportDefinition.Sections[1];}
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section3
        {
            get { return ReportDefinition.Sections[2];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section4
        {
            get { return ReportDefinition.Sections[3];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section5
        {
            // Index 4 requires the loaded definition to hold at least five sections.
            get { return ReportDefinition.Sections[4];}
        }
    }
}
