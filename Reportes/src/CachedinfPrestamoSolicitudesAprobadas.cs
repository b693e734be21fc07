/*
 * Builds infPrestamoSolicitudesAprobadas documents for the report cache, one new instance per
 * CreateReport call. Its properties are constants: cacheable, logon information not shared, and
 * the shared default timeout.
 */
namespace Reportes {
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using CrystalDecisions.CrystalReports.Engine;
    using CrystalDecisions.ReportSource;
    using CrystalDecisions.Shared;
    
    
    [ToolboxBitmapAttribute(typeof(ExportOptions), "report.bmp")]
    public class CachedinfPrestamoSolicitudesAprobadas : Component, ICachedReport {
        
        public CachedinfPrestamoSolicitudesAprobadas() {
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
            // Assignments are dropped, so every wrapper of this type reports
            // CachedReportConstants.DEFAULT_TIMEOUT.
            set {
            }
        }
        
        public virtual ReportDocument CreateReport() {
            infPrestamoSolicitudesAprobadas rptH = new infPrestamoSolicitudesAprobadas();
            rptH.Site = this.Site;
            return rptH;
        }
        
        public virtual string GetCustomizedCacheKey(RequestContext request) {
            // A null key means no request-specific key is supplied, whatever the RequestContext
            // carries.
            string key = null;
            return key;
        }
    }
}
