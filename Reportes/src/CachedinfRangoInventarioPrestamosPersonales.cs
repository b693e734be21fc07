/*
 * Wraps the infRangoInventarioPrestamosPersonales report as a Crystal Reports cacheable report
 * source. The report engine reads the three fixed cache settings and calls CreateReport whenever
 * it needs a fresh report instance. Every property setter discards its value, so these settings
 * stay the same for the life of the object.
 */
using System;

namespace Reportes
{
    /// <summary>
    /// The toolbox icon is the report.bmp resource found beside the ExportOptions type, so it is
    /// looked up in that type's assembly, not in this one.
    /// </summary>
    [global::System.Drawing.ToolboxBitmapAttribute(typeof(CrystalDecisions.Shared.ExportOptions), "report.bmp")]
    public class CachedinfRangoInventarioPrestamosPersonales : global::System.ComponentModel.Component, CrystalDecisions.ReportSource.ICachedReport
    {
        public CachedinfRangoInventarioPrestamosPersonales()
        {
        }

        public virtual bool IsCacheable
        {
            get
            {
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
            infRangoInventarioPrestamosPersonales infRangoInventarioPrestamosPersonales = new infRangoInventarioPrestamosPersonales();
            // Copies this component's site so the new report sits in the same container as its
            // wrapper; a wrapper that has no site passes null.
            infRangoInventarioPrestamosPersonales.Site = this.Site;
            return infRangoInventarioPrestamosPersonales;
        }

        public virtual string GetCustomizedCacheKey(CrystalDecisions.Shared.RequestContext request)
        {
            // A null key leaves the cache key uncustomized, and the request argument is never
            // read, so requests are not told apart here.
            string key = null;

            return key;
        }
    }
}
