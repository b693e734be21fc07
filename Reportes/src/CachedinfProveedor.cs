/*
 * Wraps infProveedor for the Crystal report cache. Each CreateReport call returns a new document,
 * and the properties fix it as cacheable, with unshared logon information and the default timeout.
 */
namespace Reportes {
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using CrystalDecisions.CrystalReports.Engine;
    using CrystalDecisions.ReportSource;
    using CrystalDecisions.Shared;
    
    
    [ToolboxBitmapAttribute(typeof(ExportOptions), "report.bmp")]
    public class CachedinfProveedor : Component, ICachedReport {
        
        public CachedinfProveedor() {
        }
        
        public virtual bool IsCacheable {
            get {
                return true;
            }
            // The empty setter keeps IsCacheable true no matter what is assigned.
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
            set {
            }
        }
        
        public virtual ReportDocument CreateReport() {
            infProveedor rptH = new infProveedor();
            rptH.Site = this.Site;
            return rptH;
        }
        
        public virtual string GetCustomizedCacheKey(RequestContext request) {
            // Returning null leaves the key unchanged for every request, since RequestContext is
            // never read.
            string key = null;
            return key;
        }
    }
}
