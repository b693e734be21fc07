/*
 * Typed wrapper for the embedded infRangoCliente.rpt layout. Nine Section properties read
 * ReportDefinition.Sections at positions 0 through 8. The numbers in the names follow a different
 * order than the positions, for example Section9 at index 2.
 */
namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;
    using System.ComponentModel;


    public class infRangoCliente : ReportClass
    {
        public infRangoCliente()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoCliente.rpt"; }
            // Assignments have no effect, so the resource name stays infRangoCliente.rpt.
            set { }
        }

        /// <summary>
        /// Browsable(false) and Hidden serialization keep these section accessors out of the
        /// property grid and out of designer code.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section1
        {
            get { return ReportDefinition.Sections[0];}
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section2
        {
            get { return ReportDefinition.Sections[1];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section9
        {
            // Section9 is index 2, the third section in the layout.
            get { return ReportDefinition.Sections[2];}
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section6
        {
            // Section6 follows Section9 at index 3.
            get { return ReportDefinition.Sections[3];}
        }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section3
        {
            get { return ReportDefinition.Sections[4];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section8
        {
            get { return ReportDefinition.Sections[5];}
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section7
        {
            get { return ReportDefinition.Sections[6];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section4
        {
            get { return ReportDefinition.Sections[7];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section5
        {
            // Section5 reads index 8, the last one, so nine sections must exist.
            get { return ReportDefinition.Sections[8];}
        }
    }
}
