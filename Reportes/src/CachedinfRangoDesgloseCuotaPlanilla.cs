/*
 * Lets a report cache build a new infRangoDesgloseCuotaPlanilla report through CreateReport, while
 * the properties report fixed values: cacheable, not sharing database logon information, and
 * expiring after CachedReportConstants.DEFAULT_TIMEOUT.
 */
using System;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.ReportSource;
using CrystalDecisions.Shared;
namespace Reportes
{
	[global::System.Drawing.ToolboxBitmapAttribute(typeof(ExportOptions), "report.bmp")]
	public class CachedinfRangoDesgloseCuotaPlanilla : global::System.ComponentModel.Component, ICachedReport
	{
		public CachedinfRangoDesgloseCuotaPlanilla()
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
		public virtual global::System.TimeSpan CacheTimeOut
		{
			get
			{
				return CachedReportConstants.DEFAULT_TIMEOUT;
			}
			// Any assigned timeout is ignored, so the constant above always applies.
			set
			{
			}
		}
		public virtual ReportDocument CreateReport()
		{
			infRangoDesgloseCuotaPlanilla report = new infRangoDesgloseCuotaPlanilla();
			// Each new report takes this component's Site before it is returned.
			report.Site = this.Site;
			return report;
		}
		public virtual string GetCustomizedCacheKey(RequestContext request)
		{
			string key = null;
			return key;
		}
	}
}
