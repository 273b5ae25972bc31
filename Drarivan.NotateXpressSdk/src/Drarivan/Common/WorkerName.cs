namespace Drarivan.Common
{
	/// <summary>
	/// This module contains the different names of workers
	/// for x86 and x64 support.
	/// </summary>
	internal class WorkerName
	{
		public const string workerDLL = "Drarivan.NotateXpress12.Common.12.0.1.32.ssm";
		public const string worker64DLL = "Drarivan.NotateXpress12.Common64.12.0.1.32.ssm";
		public WorkerName()
		{
		}
	}
}
