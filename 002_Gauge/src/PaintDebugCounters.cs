/*
 * Static counts of paints, invalidations, layouts, text, borders and images, plus a start time,
 * shared by every caller. Each method carries Conditional("DEBUGPAINT"), so calls to it are
 * dropped from any caller compiled without that symbol, and the counts then stay at zero.
 * ResetCounters clears all counts and restarts the clock that ReportElapsed measures from.
 */
using System;
using System.Diagnostics;

internal sealed class PaintDebugCounters
{
    private static int paintCount;
    private static int invalidateCount;
    private static int layoutCount;
    private static int textCount;
    private static int borderCount;
    private static int imageCount;
    private static DateTime tStart;

    [Conditional("DEBUGPAINT")]
    public static void ResetCounters()
    {
        paintCount = 0;
        invalidateCount = 0;
        layoutCount = 0;
        textCount = 0;
        borderCount = 0;
        imageCount = 0;
        tStart = DateTime.Now;
    }

    [Conditional("DEBUGPAINT")]
    public static void ReportElapsed()
    {
        // Before any reset, tStart is DateTime.MinValue.
        DateTime now = DateTime.Now;
        TimeSpan span = now.Subtract(tStart);
    }

    [Conditional("DEBUGPAINT")]
    public static void CountBorder()
    {
        borderCount++;
    }

    [Conditional("DEBUGPAINT")]
    public static void CountImage()
    {
        imageCount++;
    }

    [Conditional("DEBUGPAINT")]
    public static void CountPaint()
    {
        paintCount++;
    }

    [Conditional("DEBUGPAINT")]
    public static void CountInvalidate()
    {
        invalidateCount++;
    }

    [Conditional("DEBUGPAINT")]
    public static void CountLayout()
    {
        layoutCount++;
    }

    [Conditional("DEBUGPAINT")]
    public static void CountText()
    {
        textCount++;
    }
}
