/*
 * Typed wrapper for the embedded infProforma.rpt layout. Nine Section properties each return
 * ReportDefinition.Sections at a fixed position from 0 to 8. The number in a property's name does
 * not match its position, so a maintainer must go by the index in the getter.
 */
namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;
    using System.ComponentModel;


    public class infProforma : ReportClass
    {
        public infProforma()
        {
        }

        public override string ResourceName
        {
            get { return "infProforma.rpt"; }
            // The empty setter keeps the resource name fixed at infProforma.rpt.
            set { }
        }

        /// <summary>
        /// These attributes hide each section from the property grid and from designer
        /// serialization.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section1
        {
            get { return ReportDefinition.Sections[0];}
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section6
        {
            // Section6 returns position 1, not position 5; positions follow the layout's section
            // order, not the property names.
            get { return ReportDefinition.Sections[1];}
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section7
        {
            get { return ReportDefinition.Sections[2];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section2
        {
            // Section2 sits at index 3, after Section6 and Section7 in the definition's order.
            get { return ReportDefinition.Sections[3];}
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section3
        {
            get { return ReportDefinition.Sections[4];}
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section9
        {
            get { return ReportDefinition.Sections[5];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section8
        {
            get { return ReportDefinition.Sections[6];}
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section4
        {
            get { return ReportDefinition.Sections[7];}
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section5
        {
            // Section5 reads the last index, 8, so the layout must contain at least nine sections.
            get { return ReportDefinition.Sections[8];}
        }
    }
}
