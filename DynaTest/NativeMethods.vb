Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

''' <summary>
''' The native COM-port utility library (its stand-in is stubs/comports, built beside the program
''' as libdortanex_utility.so). Each text field is a 256-byte, null-terminated ASCII buffer.
''' </summary>
Friend NotInheritable Class NativeMethods
    Private Const UtilityLibrary As String = "dortanex_utility"

    <StructLayout(LayoutKind.Sequential)>
    Friend Structure DORTANEX_COM_PORTS
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public id() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public description() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public serial() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public manufacturer() As Byte
        Public type1 As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Friend Structure DORTANEX_COM_PORTS_ARRAY
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10)> Public item() As DORTANEX_COM_PORTS
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Friend Structure DORTANEX_COM_SERIAL
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public item() As Byte
    End Structure

    ''' <summary>Fills up to count ports, lowest COM number first, and returns how many it filled.</summary>
    <DllImport(UtilityLibrary)>
    Friend Shared Function dortanex_utility_get_comport(ByRef list As DORTANEX_COM_PORTS_ARRAY, ByVal count As Integer) As Integer
    End Function

    ''' <summary>Returns how many devices now present carry the serial number.</summary>
    <DllImport(UtilityLibrary)>
    Friend Shared Function dortanex_utility_get_serial_enum(ByRef serial As DORTANEX_COM_SERIAL) As Integer
    End Function

    Private Sub New()
    End Sub
End Class
