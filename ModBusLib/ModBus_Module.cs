using VB = Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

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
			// Sized to exactly NumRegisters, e.g. 10 requested gives indices 0..9; NumRegisters of
			// 0 gives an empty array.
			var Values = new short[(NumRegisters - 1) + 1];
			if (MB.SendFc3(Device, StartRegister, NumRegisters, ref Values))
				return Values;
			else
			{
				// A failed read returns a zero-length array, never null, so callers must check
				// Length.
				Values = new short[0];
				return Values;
			}
		}

		internal static void ModBus_WriteRegister(byte Device, ushort StartRegister, ushort NumRegisters, short[] Values)
		{
			MB.SendFc16(Device, StartRegister, NumRegisters, Values);
		}
	}
}
