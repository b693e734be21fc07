/*
 * Gives a report cache a new infRangoCodeudor report each time CreateReport is called, with
 * settings fixed in code: cached copies are allowed, database logon information is not shared, and
 * the timeout is the shared default.
 */
using System;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.ReportSource;
using CrystalDecisions.Shared;
namespace Reportes
{
	[global::System.Drawing.ToolboxBitmapAttribute(typeof(ExportOptions), "report.bmp")]
	public class CachedinfRangoCodeudor : global::System.ComponentModel.Component, ICachedReport
	{
		public CachedinfRangoCodeudor()
		{
		}
		public virtual bool IsCacheable
		{
			get
			{
				return true;
			}
			// Assigned values are discarded, so the getter always returns true.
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
			set
			{
			}
		}
		public virtual ReportDocument CreateReport()
		{
			infRangoCodeudor report = new infRangoCodeudor();
			// Passes this component's Site to the new report before returning it.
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
