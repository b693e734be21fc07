/*
 * Feeds infRangoCliente reports to the cache. A new document is built on every CreateReport call,
 * and the cacheability, logon-sharing and timeout values are constants.
 */
namespace Reportes {
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using CrystalDecisions.CrystalReports.Engine;
    using CrystalDecisions.ReportSource;
    using CrystalDecisions.Shared;
    
    
    [ToolboxBitmapAttribute(typeof(ExportOptions), "report.bmp")]
    public class CachedinfRangoCliente : Component, ICachedReport {
        
        public CachedinfRangoCliente() {
        }
        
        public virtual bool IsCacheable {
            get {
                return true;
            }
            set {
            }
        }
        
        public virtual bool ShareDBLogonInfo {
            get {
                return false;
            }
            set {
            }
        }
        
        public virtual System.TimeSpan CacheTimeOut {
            get {
                return CachedReportConstants.DEFAULT_TIMEOUT;
            }
            // The setter does nothing, so the timeout is always the shared default constant.
            set {
            }
        }
        
        public virtual ReportDocument CreateReport() {
            infRangoCliente rptH = new infRangoCliente();
            rptH.Site = this.Site;
            return rptH;
        }
        
        public virtual string GetCustomizedCacheKey(RequestContext request) {
            // RequestContext is unused and the key is null for every request.
            string key = null;
            return key;
        }
    }
}
