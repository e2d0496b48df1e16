"""Stand-in for a ModBus device on a serial line: a ModBus RTU slave from pymodbus on one end of
a pseudo-terminal pair, with holding registers for devices 1, 2 and 3. Prints every write it
receives.

Usage: modbus_device.py PORT [DEVICE:ADDRESS=VALUE ...]   (ADDRESS is 0-based: 40001 is 0)
"""
import sys

from pymodbus.datastore import (ModbusSequentialDataBlock, ModbusServerContext,
                                ModbusSlaveContext)
from pymodbus.server import StartSerialServer
from pymodbus.transaction import ModbusRtuFramer

DEVICES = (1, 2, 3)
REGISTERS = 1000


class Registers(ModbusSequentialDataBlock):
    """Holding registers of one device that print each write."""

    def __init__(self, device):
        super().__init__(0, [0] * REGISTERS)
        self.device = device

    def setValues(self, address, values):
        print(f"write device {self.device} address {address} values {list(values)}", flush=True)
        super().setValues(address, values)


def main():
    blocks = {device: Registers(device) for device in DEVICES}
    for setting in sys.argv[2:]:
        device, rest = setting.split(":")
        address, value = rest.split("=")
        ModbusSequentialDataBlock.setValues(blocks[int(device)], int(address), [int(value)])
    slaves = {device: ModbusSlaveContext(hr=block, zero_mode=True) for device, block in blocks.items()}
    print(f"ModBus devices {DEVICES} on {sys.argv[1]}", flush=True)
    StartSerialServer(context=ModbusServerContext(slaves=slaves, single=False),
                      framer=ModbusRtuFramer, port=sys.argv[1], baudrate=9600)


if __name__ == "__main__":
    main()
