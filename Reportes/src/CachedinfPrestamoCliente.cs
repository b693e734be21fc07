/*
 * Gives Crystal Reports a cacheable source for the infPrestamoCliente report, keeping XML doc
 * warnings silenced until the closing restore. Caching settings are fixed values read through the
 * ICachedReport properties, and CreateReport supplies a fresh report document on demand. Nothing
 * is stored between calls.
 */
#pragma warning disable 1591

namespace Reportes {
    [System.Drawing.ToolboxBitmapAttribute(typeof(CrystalDecisions.Shared.ExportOptions), "report.bmp")]
    public class CachedinfPrestamoCliente : System.ComponentModel.Component, CrystalDecisions.ReportSource.ICachedReport {
        
        public CachedinfPrestamoCliente() {
        }
        
        /// <summary>
        /// Writes are dropped by the empty setter, so this reads true in every case.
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
        /// Reads false no matter what is assigned, since the setter does nothing.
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
            // A new infPrestamoCliente is created per call and receives the same Site as this
            // wrapper.
            infPrestamoCliente rpt = new infPrestamoCliente();
            rpt.Site = this.Site;
            return rpt;
        }
        
        public virtual string GetCustomizedCacheKey(CrystalDecisions.Shared.RequestContext request) {
            // The request argument is not used; the key is null in every case.
            string key = null;
            return key;
        }
    }
}

#pragma warning restore 1591
