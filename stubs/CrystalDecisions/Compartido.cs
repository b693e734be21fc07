// Stand-in for the Crystal Reports runtime's report-source and shared types (CrystalDecisions.ReportSource,
// CrystalDecisions.Shared), which cannot be had here: what the program's Cached* report classes name.
using System;
using CrystalDecisions.CrystalReports.Engine;

namespace CrystalDecisions.ReportSource
{
    /// <summary>A report that a report server may build once and keep for later requests.</summary>
    public interface ICachedReport
    {
        bool IsCacheable { get; set; }
        bool ShareDBLogonInfo { get; set; }
        TimeSpan CacheTimeOut { get; set; }
        ReportDocument CreateReport();
        string GetCustomizedCacheKey(CrystalDecisions.Shared.RequestContext request);
    }

    public static class CachedReportConstants
    {
        /// <summary>How long a cached report stays valid unless the report says otherwise.</summary>
        public static readonly TimeSpan DEFAULT_TIMEOUT = TimeSpan.FromHours(6);
    }
}

namespace CrystalDecisions.Shared
{
    /// <summary>Named by the report classes only for their toolbox picture.</summary>
    public class ExportOptions
    {
    }

    /// <summary>The request a cached report is asked for.</summary>
    public class RequestContext
    {
    }
}
