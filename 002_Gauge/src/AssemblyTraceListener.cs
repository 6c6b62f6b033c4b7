using System;
using System.Diagnostics;
using System.IO;
using ChartFX.WinForms.Gauge;

/// <summary>
/// A default trace listener that logs to a profile file and traces assembly loading.
/// </summary>
internal class AssemblyTraceListener : DefaultTraceListener
{
	#region Implementation

	/// <summary>
	/// Constructs a new object.
	/// </summary>
	public AssemblyTraceListener()
	{
		// A null result leaves the default log file name unchanged, so output still goes to the
		// default listener's usual target.
		FileInfo file = StyleSerializer.GetProfilePath("trace", false);
		if (file != null) LogFileName = file.FullName;

		// Turns off the assert dialog so a failed assertion cannot block the designer with a modal
		// window.
		AssertUiEnabled = false;
		IndentSize = 4;
		IndentLevel = 2;

		// Both handlers are attached to the whole AppDomain and are never detached, so every later
		// load and failed resolve in the process is traced.
		AppDomain.CurrentDomain.AssemblyResolve += new ResolveEventHandler(CurrentDomain_AssemblyResolve);
		AppDomain.CurrentDomain.AssemblyLoad += new AssemblyLoadEventHandler(CurrentDomain_AssemblyLoad);
	}

	private System.Reflection.Assembly CurrentDomain_AssemblyResolve(object sender, ResolveEventArgs args)
	{
		Trace.WriteLine(string.Format("AssemblyResolve: {0}", args.Name));
		Trace.Indent();
		Trace.Write(string.Format("StackTrace: {0}", Environment.StackTrace));
		Trace.Unindent();

		// Returning null only logs the failed lookup; resolution goes on as if this handler were
		// absent.
		return null;
	}

	private void CurrentDomain_AssemblyLoad(object sender, AssemblyLoadEventArgs args)
	{
		Trace.WriteLine(string.Format("AssemblyLoad: {0}", args.LoadedAssembly));
		Trace.Indent();
		Trace.Write(string.Format("StackTrace: {0}", Environment.StackTrace));
		Trace.Unindent();
	}

	/// <summary>
	/// Writes a message prefixed with the current time.
	/// </summary>
	/// <param name="message">The message to write.</param>
	public override void WriteLine(string message)
	{
		// Every line, including those from the assembly handlers, gets a local-time prefix; Write
		// calls are not prefixed.
		base.WriteLine(string.Format("[{0}] {1}", DateTime.Now, message));
	}

	/// <summary>
	/// Writes an exception.
	/// </summary>
	/// <param name="exception">The exception.</param>
	private static void WriteException(Exception exception)
	{
		Trace.Write(string.Format("Message: {0} {1}", exception.Message, Environment.NewLine));
		Trace.Write(string.Format("StackTrace: {0} {1}", exception.StackTrace, Environment.NewLine));
		Trace.Write(string.Format("Source: {0} {1}", exception.Source, Environment.NewLine));
	}

	/// <summary>
	/// Writes an exception.
	/// </summary>
	/// <param name="module">The module.</param>
	/// <param name="exception">The exception.</param>
	public static void WriteException(string module, Exception exception)
	{
		Trace.WriteLine(string.Format("{0}. (Exception thrown.)", module));
		Trace.Indent();
		WriteException(exception);

		// Only one level of inner exception is written; deeper inner exceptions are not followed.
		if (exception.InnerException != null)
		{
			Trace.Write(string.Format("Inner Exception {0}", Environment.NewLine));
			Trace.Indent();
			WriteException(exception.InnerException);
			Trace.Unindent();
		}

		// Balances the Indent above so later trace output returns to the caller's level.
		Trace.Unindent();
	}

	#endregion
}
