/*
 * Hands the report cache a fresh infPrestamoSolicitud document on each CreateReport call. The
 * fixed property values mark the report as cacheable for the default timeout, with database logon
 * information not shared across instances.
 */
namespace Reportes {
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using CrystalDecisions.CrystalReports.Engine;
    using CrystalDecisions.ReportSource;
    using CrystalDecisions.Shared;
    
    
    [ToolboxBitmapAttribute(typeof(ExportOptions), "report.bmp")]
    public class CachedinfPrestamoSolicitud : Component, ICachedReport {
        
        public CachedinfPrestamoSolicitud() {
        }
        
        public virtual bool IsCacheable {
            get {
                return true;
            }
            // The setter discards its value, so IsCacheable reads true whatever a caller assigns.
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
            infPrestamoSolicitud rptH = new infPrestamoSolicitud();
            // Copying Site gives the new report the same component container context as this
            // wrapper.
            rptH.Site = this.Site;
            return rptH;
        }
        
        public virtual string GetCustomizedCacheKey(RequestContext request) {
            string key = null;
            return key;
        }
    }
}
