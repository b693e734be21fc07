/*
 * Makes the infRangoPagare report available as a cached Crystal Reports source. The engine queries
 * IsCacheable, ShareDBLogonInfo and CacheTimeOut, all hard-wired here, and calls CreateReport to
 * obtain a report document that inherits this component's site. GetCustomizedCacheKey adds no key
 * of its own.
 */
using System;

namespace Reportes
{
    [global::System.Drawing.ToolboxBitmapAttribute(typeof(CrystalDecisions.Shared.ExportOptions), "report.bmp")]
    public class CachedinfRangoPagare : global::System.ComponentModel.Component, CrystalDecisions.ReportSource.ICachedReport
    {
        public CachedinfRangoPagare()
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
                // The timeout is the library's shared default constant, and the empty setter means
                // it cannot be changed per instance.
                return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT;
            }
            set
            {
            }
        }

        public virtual CrystalDecisions.CrystalReports.Engine.ReportDocument CreateReport()
        {
            infRangoPagare infRangoPagare = new infRangoPagare();
            infRangoPagare.Site = this.Site;
            return infRangoPagare;
        }

        public virtual string GetCustomizedCacheKey(CrystalDecisions.Shared.RequestContext request)
        {
            string key = null;

            return key;
        }
    }
}
