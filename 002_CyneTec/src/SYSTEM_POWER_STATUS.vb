Imports System.Runtime.InteropServices
' Windows CE power status structures for the coredll declarations in modUtility (CE layout).
<StructLayout(LayoutKind.Sequential)> _
Public Structure SYSTEM_POWER_STATUS_EX
    ''' <summary>
    ''' The fields are laid out in declaration order, so their order and types must stay as
    ''' declared. The Byte fields are one byte each and the UInt32 fields four bytes each.
    ''' </summary>
    Public ACLineStatus As Byte
    Public BatteryFlag As Byte
    Public BatteryLifePercent As Byte
    ''' <summary>
    ''' Reserved1 fills the fourth byte so that BatteryLifeTime starts at offset 4. Removing it
    ''' would shift every later field.
    ''' </summary>
    Public Reserved1 As Byte
    Public BatteryLifeTime As UInt32
    Public BatteryFullLifeTime As UInt32
    Public Reserved2 As Byte
    Public BackupBatteryFlag As Byte
    Public BackupBatteryLifePercent As Byte
    Public Reserved3 As Byte
    Public BackupBatteryLifeTime As UInt32
    Public BackupBatteryFullLifeTime As UInt32
End Structure

<StructLayout(LayoutKind.Sequential)> _
Public Structure SYSTEM_POWER_STATUS_EX2
    ''' <summary>
    ''' EX2 repeats the EX fields in the same order and then appends the extra battery readings. The
    ''' shared prefix must stay identical to SYSTEM_POWER_STATUS_EX.
    ''' </summary>
    Public ACLineStatus As Byte
    Public BatteryFlag As Byte
    Public BatteryLifePercent As Byte
    Public Reserved1 As Byte
    Public BatteryLifeTime As UInt32
    Public BatteryFullLifeTime As UInt32
    Public Reserved2 As Byte
    Public BackupBatteryFlag As Byte
    Public BackupBatteryLifePercent As Byte
    Public Reserved3 As Byte
    Public BackupBatteryLifeTime As UInt32
    Public BackupBatteryFullLifeTime As UInt32
    Public BatteryVoltage As UInt32
    Public BatteryCurrent As UInt32
    Public BatteryAverageCurrent As UInt32
    Public BatteryAverageInterval As UInt32
    Public BatterymAHourConsumed As UInt32
    Public BatteryTemperature As UInt32
    Public BackupBatteryVoltage As UInt32
    ''' <summary>
    ''' BatteryChemistry is the last single byte. Sequential layout pads the structure's size up to
    ''' a multiple of four.
    ''' </summary>
    Public BatteryChemistry As Byte
End Structure
