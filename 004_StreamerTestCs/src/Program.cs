/*
 * Starts the Windows Forms application with Form1 as its main window. Before that, it hooks an
 * app-domain handler that shows any unhandled exception other than ThreadAbortException in a
 * message box.
 */
using System;
using System.Threading;
using System.Windows.Forms;

namespace StreamerTestCs
{
	/// <summary>
	/// Program
	/// </summary>
	internal static class Program
	{
		[STAThread]
		private static void Main()
		{
			AppDomain.CurrentDomain.UnhandledException += new UnhandledExceptionEventHandler(WorkerThreadHandler);
			Application.EnableVisualStyles();
			Application.SetCompatibleTextRenderingDefault(false);
			Application.Run(new Form1());
		}

		public static void WorkerThreadHandler(object sender, UnhandledExceptionEventArgs args)
		{
			if (!(args.ExceptionObject is ThreadAbortException))
			{
				Exception exception = args.ExceptionObject as Exception;
				MessageBox.Show(exception.ToString());
			}
		}
	}
}
