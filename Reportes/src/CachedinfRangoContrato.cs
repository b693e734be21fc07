/*
 * Hands a report cache a new infRangoContrato report on each CreateReport call, with settings
 * fixed in code: caching on, no shared database logon, and the default timeout.
 */
using System;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.ReportSource;
using CrystalDecisions.Shared;
namespace Reportes
{
	[global::System.Drawing.ToolboxBitmapAttribute(typeof(ExportOptions), "report.bmp")]
	public class CachedinfRangoContrato : global::System.ComponentModel.Component, ICachedReport
	{
		public CachedinfRangoContrato()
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
		/// <summary>
		/// Setting this has no effect, so the getter always answers false.
		/// </summary>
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
			infRangoContrato report = new infRangoContrato();
			report.Site = this.Site;
			return report;
		}
		public virtual string GetCustomizedCacheKey(RequestContext request)
		{
			// Returns null for every request, so no customized cache key is supplied.
			string key = null;
			return key;
		}
	}
}
