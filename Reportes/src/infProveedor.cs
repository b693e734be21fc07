/*
 * Typed wrapper for the embedded infProveedor.rpt layout. ResourceName selects the resource, and
 * Section1 through Section5 return ReportDefinition.Sections by position, with each name's number
 * one above its index.
 */
namespace Reportes {
    using CrystalDecisions.CrystalReports.Engine;
    using System.ComponentModel;


    public class infProveedor : ReportClass
    {
        public infProveedor()
        {
        }

        public override string ResourceName
        {
            get { return "infProveedor.rpt"; }
            // Writes are discarded, so the resource name stays fixed.
            set { }
        }

        /// <summary>
        /// These attributes hide the property from the property grid and from the code the designer
        /// serializes.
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
        public CrystalDecisions.CrystalReports.Engine.Section Section3
        {
            get { return ReportDefinition.Sections[2];}
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section4
        {
            get { return ReportDefinition.Sections[3];}
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public CrystalDecisions.CrystalReports.Engine.Section Section5
        {
            // Index 4 is the highest one read, so five sections are required.
            get { return ReportDefinition.Sections[4];}
        }
    }
}
