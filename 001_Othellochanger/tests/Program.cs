using System.Threading;
using Xunit.Runner.InProc.SystemConsole;

namespace Othellochanger.Tests
{
	internal static class Program
	{
		/// <summary>
		/// Runs the tests as xunit's own entry point does. As Run returns it starts an exit
		/// watchdog on the thread pool, and Mono aborts when the process ends while that watchdog
		/// is still starting its timer, so the process waits a moment before it ends.
		/// </summary>
		public static int Main(string[] args)
		{
			int result = ConsoleRunner.Run(args).GetAwaiter().GetResult();
			Thread.Sleep(200);
			return result;
		}
	}
}
