/*
 * Exposes the infRangoLimiteCredito report to the Crystal Reports caching machinery as a component
 * that can be placed on a designer surface. The cache settings are constants: caching on, database
 * logon info not shared, and the library's default timeout. CreateReport yields a new report
 * object on each call.
 */
using System;

namespace Reportes
{
    [global::System.Drawing.ToolboxBitmapAttribute(typeof(CrystalDecisions.Shared.ExportOptions), "report.bmp")]
    public class CachedinfRangoLimiteCredito : global::System.ComponentModel.Component, CrystalDecisions.ReportSource.ICachedReport
    {
        public CachedinfRangoLimiteCredito()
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
                // Fixed at false, and assignments are ignored, so logon info is never marked as
                // shared for this report.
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
            // Each call builds a separate instance, so this method never hands out a report it
            // returned earlier.
            infRangoLimiteCredito infRangoLimiteCredito = new infRangoLimiteCredito();
            infRangoLimiteCredito.Site = this.Site;
            return infRangoLimiteCredito;
        }

        public virtual string GetCustomizedCacheKey(CrystalDecisions.Shared.RequestContext request)
        {
            string key = null;

            return key;
        }
    }
}
