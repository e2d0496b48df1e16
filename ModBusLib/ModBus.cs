using System;
using System.Diagnostics;
using System.Threading;

namespace TorviBex
{
	/// <summary>
	/// ModBus RTU master on ComPort: function 3 (read holding registers) and function 16 (write
	/// multiple registers), each request waiting for its reply.
	/// </summary>
	internal class ModBus
	{
		internal static int SentPackets;
		internal static int ReceivedPackets;
		// Set by the script lines "baudrates" and "baudrateregister".
		internal static int[] BaudRates = new int[0];
		internal static int BaudRateRegisterIndex = -1;

		internal bool SendFc3(byte Device, ushort StartRegister, ushort NumRegisters, ref short[] Values)
		{
			// The reply is device, function, byte count, two bytes a register and the CRC.
			byte[] reply = Exchange(new byte[] { Device, 3, (byte)(StartRegister >> 8), (byte)StartRegister,
				(byte)(NumRegisters >> 8), (byte)NumRegisters }, 5 + 2 * NumRegisters);
			if (reply == null) return false;
			for (int n = 0; n < NumRegisters; n++)
				Values[n] = (short)(reply[3 + 2 * n] << 8 | reply[4 + 2 * n]);
			return true;
		}

		internal bool SendFc16(byte Device, ushort StartRegister, ushort NumRegisters, short[] Values)
		{
			var request = new byte[7 + 2 * NumRegisters];
			request[0] = Device;
			request[1] = 16;
			request[2] = (byte)(StartRegister >> 8);
			request[3] = (byte)StartRegister;
			request[4] = (byte)(NumRegisters >> 8);
			request[5] = (byte)NumRegisters;
			request[6] = (byte)(2 * NumRegisters);
			for (int n = 0; n < NumRegisters; n++)
			{
				request[7 + 2 * n] = (byte)(Values[n] >> 8);
				request[8 + 2 * n] = (byte)Values[n];
			}
			// The reply echoes device, function, start register and count.
			return Exchange(request, 8) != null;
		}

		/// <summary>
		/// Sends the request with its CRC and waits for a reply of ReplyLength bytes. Returns null
		/// when no whole reply comes in time, the CRC is wrong, the device or function differ (an
		/// exception reply has the function + 128), or COM_WaitDataReceived_Stop ends the wait.
		/// </summary>
		private byte[] Exchange(byte[] request, int ReplyLength)
		{
			var port = ComPort_Module.ComPort;
			var frame = new byte[request.Length + 2];
			request.CopyTo(frame, 0);
			ushort crc = Crc16(request, request.Length);
			frame[request.Length] = (byte)crc;
			frame[request.Length + 1] = (byte)(crc >> 8);
			ComPort_Module.WaitStopped = false;
			port.DiscardInBuffer();
			port.Write(frame, 0, frame.Length);
			SentPackets++;

			// Mono's SerialPort raises no DataReceived, so the bytes are polled. The timeout allows
			// about 11 bits a byte for the request and the reply, plus 100 ms for the device.
			long timeout = 100 + (frame.Length + ReplyLength) * 11000L / port.BaudRate;
			var watch = Stopwatch.StartNew();
			var reply = new byte[ReplyLength];
			int count = 0;
			while (count < ReplyLength)
			{
				if (ComPort_Module.WaitStopped || watch.ElapsedMilliseconds > timeout) return null;
				if (port.BytesToRead == 0)
				{
					Thread.Sleep(1);
					continue;
				}
				count += port.Read(reply, count, Math.Min(port.BytesToRead, ReplyLength - count));
				// An exception reply is only device, function + 128, code and CRC.
				if (count >= 2 && (reply[1] & 0x80) != 0) ReplyLength = 5;
			}
			// The CRC of a whole frame, its own CRC included, is 0.
			if (Crc16(reply, ReplyLength) != 0 || reply[0] != request[0] || reply[1] != request[1]) return null;
			ReceivedPackets++;
			return reply;
		}

		private static ushort Crc16(byte[] data, int length)
		{
			ushort crc = 0xFFFF;
			for (int i = 0; i < length; i++)
			{
				crc ^= data[i];
				for (int b = 0; b < 8; b++)
					crc = (crc & 1) != 0 ? (ushort)((crc >> 1) ^ 0xA001) : (ushort)(crc >> 1);
			}
			return crc;
		}
	}
}
