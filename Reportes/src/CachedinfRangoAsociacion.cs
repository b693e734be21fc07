/*
 * Produces infRangoAsociacion documents for the report cache. CreateReport makes a new instance
 * each time, and the three caching properties return constants that setters cannot change.
 */
namespace Reportes {
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using CrystalDecisions.CrystalReports.Engine;
    using CrystalDecisions.ReportSource;
    using CrystalDecisions.Shared;
    
    
    [ToolboxBitmapAttribute(typeof(ExportOptions), "report.bmp")]
    public class CachedinfRangoAsociacion : Component, ICachedReport {
        
        public CachedinfRangoAsociacion() {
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
            // Any assigned value is discarded, so ShareDBLogonInfo stays false.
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
            infRangoAsociacion rptH = new infRangoAsociacion();
            // Passing Site on puts the created report in the same container context as this
            // component.
            rptH.Site = this.Site;
            return rptH;
        }
        
        public virtual string GetCustomizedCacheKey(RequestContext request) {
            string key = null;
            return key;
        }
    }
}
