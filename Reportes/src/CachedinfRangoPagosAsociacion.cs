/*
 * Serves the infRangoPagosAsociacion report through the Crystal Reports ICachedReport contract.
 * The settings are read-only in effect, since each setter is empty. CreateReport is the one place
 * where a report document is built; it receives the site of this component before being returned
 * as its ReportDocument base type.
 */
using System;

namespace Reportes
{
    [global::System.Drawing.ToolboxBitmapAttribute(typeof(CrystalDecisions.Shared.ExportOptions), "report.bmp")]
    public class CachedinfRangoPagosAsociacion : global::System.ComponentModel.Component, CrystalDecisions.ReportSource.ICachedReport
    {
        public CachedinfRangoPagosAsociacion()
        {
        }

        public virtual bool IsCacheable
        {
            get
            {
                // Caching stays enabled whatever a caller assigns, because the setter below has no
                // body.
                return true;
            }
            set
            {
            }
        }

        public virtual bool ShareDBLogonInfo
        {
            get
            {
                return false;
            }
            set
            {
            }
        }

        public virtual System.TimeSpan CacheTimeOut
        {
            get
            {
                return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT;
            }
            set
            {
            }
        }

        public virtual CrystalDecisions.CrystalReports.Engine.ReportDocument CreateReport()
        {
            infRangoPagosAsociacion infRangoPagosAsociacion = new infRangoPagosAsociacion();
            infRangoPagosAsociacion.Site = this.Site;
            return infRangoPagosAsociacion;
        }

        public virtual string GetCustomizedCacheKey(CrystalDecisions.Shared.RequestContext request)
        {
            // The key stays null for every request; the RequestContext parameter is not consulted.
            string key = null;

            return key;
        }
    }
}
