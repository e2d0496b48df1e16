/*
 * Static helpers pass register reads (function code 3) and writes (function code 16) for a device
 * through one shared ModBus instance.
 */
namespace TorviBex
{
	[global::Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute]
	internal sealed class ModBus_Module
	{
		internal static int SentPackets;
		internal static int ReceivedPackets;
		internal static ModBus MB = new ModBus();
		internal static short[] ModBus_GetRegister(byte Device, ushort StartRegister, ushort NumRegisters)
		{
			// The buffer is sized from NumRegisters and passed by ref, so SendFc3 can fill or
			// replace it before it is returned.
			var Values = new short[NumRegisters];
			if (MB.SendFc3(Device, StartRegister, NumRegisters, ref Values))
				return Values;
			else
			{
				// A failed read returns a zero-length array, never null, so callers must check
				// Length.
				return new short[0];
			}
		}

		internal static void ModBus_WriteRegister(byte Device, ushort StartRegister, ushort NumRegisters, short[] Values)
		{
			MB.SendFc16(Device, StartRegister, NumRegisters, Values);
		}
	}
}
