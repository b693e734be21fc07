#pragma warning disable 1591

namespace Reportes
{
    
    
    /// <summary>
    /// Cached report manager infSolicitudAsociacion.
    /// </summary>
    [System.Drawing.ToolboxBitmapAttribute(typeof(global::CrystalDecisions.Shared.ExportOptions), "report.bmp")]
    public class CachedinfSolicitudAsociacion : System.ComponentModel.Component, global::CrystalDecisions.ReportSource.ICachedReport
    {
        
        /// <summary>
        /// Initializes a new instance of the CachedinfSolicitudAsociacion class.
        /// </summary>
        public CachedinfSolicitudAsociacion()
        {
        }
        
        #region ICachedReport Members
        
        /// <summary>
        /// Tells if the Report is cacheable
        /// </summary>
        public virtual bool IsCacheable
        {
            get
            {
                return true;
            }
            // Assignments are discarded, so the report stays cacheable whatever a caller sets.
            set
            {
            }
        }
        
        /// <summary>
        /// Tells if the page should be shared across users. When set to True, the server creates a page that can be served to any user requesting the page
        /// </summary>
        public virtual bool ShareDBLogonInfo
        {
            get
            {
                return false;
            }
            // Assignments are discarded, so database logon information is never shared between
            // users.
            set
            {
            }
        }
        
        /// <summary>
        /// Gets the cache valid timeout
        /// </summary>
        public virtual System.TimeSpan CacheTimeOut
        {
            get
            {
                return global::CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT;
            }
            // Assignments are discarded, so the timeout always stays at the library default.
            set
            {
            }
        }
        
        /// <summary>
        /// Creates a new instance of the report, sited like this component.
        /// </summary>
        public virtual global::CrystalDecisions.CrystalReports.Engine.ReportDocument CreateReport()
        {
            // Each call builds a fresh report; no instance is reused here.
            infSolicitudAsociacion rpt = new infSolicitudAsociacion();
            // Give the report this component's site so it reaches the same container services.
            rpt.Site = this.Site;
            return rpt;
        }
        
        /// <summary>
        /// Returns the customized cache key; null means the default key is used.
        /// </summary>
        public virtual string GetCustomizedCacheKey(global::CrystalDecisions.Shared.RequestContext request)
        {
            // The request is never consulted, so every request uses the default key.
            string key = null;
            return key;
        }
        #endregion
    }
}
#pragma warning restore 1591
