/*
 * Typed wrapper for the embedded infRangoAsociacion.rpt layout. Thirteen Section properties expose
 * ReportDefinition.Sections at positions 0 through 12. Apart from Section1 and Section2, the
 * number in each name differs from its position, so the getter's index is the reliable guide.
 */
namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;
    using System.ComponentModel;


    public class infRangoAsociacion : ReportClass
    {
        public infRangoAsociacion()
        {
        }

        public override string ResourceName
        {
            get { return "infRangoAsociacion.rpt"; }
            // The setter ignores its value, keeping infRangoAsociacion.rpt as the resource.
            set { }
        }

        /// <summary>
        /// These attributes keep each section out of the property grid and out of
        /// designer-generated code.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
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
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section9
        {
            // Section9 maps to index 2, the third section in the definition.
            get { return ReportDefinition.Sections[2];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section10
        {
            get { return ReportDefinition.Sections[3];}
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section12
        {
            // Section12 is position 4, between Section10 at 3 and Section6 at 5.
            get { return ReportDefinition.Sections[4];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section6
        {
            get { return ReportDefinition.Sections[5];}
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section3
        {
            get { return ReportDefinition.Sections[6];}
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section8
        {
            get { return ReportDefinition.Sections[7];}
        }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section7
        {
            get { return ReportDefinition.Sections[8];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section13
        {
            // Section13 reads index 9, although its name suggests the thirteenth section.
            get { return ReportDefinition.Sections[9];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section11
        {
            // Section11 comes after Section13, at index 10.
            get { return ReportDefinition.Sections[10];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section4
        {
            get { return ReportDefinition.Sections[11];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section5
        {
            // Section5 reads the final index, 12, so the layout must define at least thirteen
            // sections.
            get { return ReportDefinition.Sections[12];}
        }
    }
}
