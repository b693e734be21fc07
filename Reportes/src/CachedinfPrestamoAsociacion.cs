/*
 * Offers the infPrestamoAsociacion report to Crystal Reports' caching layer through ICachedReport,
 * with warning 1591 (missing XML doc comments) suppressed up to the restore at the end. The engine
 * reads the three properties to decide caching behaviour and calls CreateReport whenever it needs
 * a document. The class keeps no state of its own.
 */
#pragma warning disable 1591

namespace Reportes {
    [System.Drawing.ToolboxBitmapAttribute(typeof(CrystalDecisions.Shared.ExportOptions), "report.bmp")]
    public class CachedinfPrestamoAsociacion : System.ComponentModel.Component, CrystalDecisions.ReportSource.ICachedReport {
        
        public CachedinfPrestamoAsociacion() {
        }
        
        /// <summary>
        /// The setter body is empty, so assignments are discarded and the getter returns true
        /// regardless.
        /// </summary>
        public virtual bool IsCacheable {
            [System.Diagnostics.DebuggerStepThrough()]
            get {
                return true;
            }
            [System.Diagnostics.DebuggerStepThrough()]
            set {
            }
        }
        
        /// <summary>
        /// Fixed at false; values assigned through the setter are ignored.
        /// </summary>
        public virtual bool ShareDBLogonInfo {
            [System.Diagnostics.DebuggerStepThrough()]
            get {
                return false;
            }
            [System.Diagnostics.DebuggerStepThrough()]
            set {
            }
        }
        
        public virtual System.TimeSpan CacheTimeOut {
            [System.Diagnostics.DebuggerStepThrough()]
            get {
                return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT;
            }
            [System.Diagnostics.DebuggerStepThrough()]
            set {
            }
        }
        
        public virtual CrystalDecisions.CrystalReports.Engine.ReportDocument CreateReport() {
            // Each call builds a new report instance and gives it this component's Site.
            infPrestamoAsociacion rpt = new infPrestamoAsociacion();
            rpt.Site = this.Site;
            return rpt;
        }
        
        public virtual string GetCustomizedCacheKey(CrystalDecisions.Shared.RequestContext request) {
            // Null for every request, so no customized key is supplied.
            string key = null;
            return key;
        }
    }
}

#pragma warning restore 1591
