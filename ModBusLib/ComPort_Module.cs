using System.IO.Ports;

namespace TorviBex
{
	/// <summary>
	/// The serial port of the ModBus line. The main window sets it up and opens it.
	/// </summary>
	[global::Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute]
	internal sealed class ComPort_Module
	{
		internal static SerialPort ComPort = new SerialPort();
		internal static volatile bool WaitStopped;

		// Ends at once any wait for a reply, so that stopping the exchange loop never hangs.
		internal static void COM_WaitDataReceived_Stop()
		{
			WaitStopped = true;
		}
	}
}
