' Packs two 16-bit values into a 32-bit message parameter and splits one back apart, and offsets a
' pointer by a byte count, for decoding DDE parameters.
Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Namespace VBDDE
Friend Module Utils

    ''' <summary>
    ''' Overlays an Integer with two Shorts at byte offsets 0 and 2. On little-endian Windows,
    ''' &amp;H00020001 gives LoWord 1 and HiWord 2.
    ''' </summary>
    <StructLayout(LayoutKind.Explicit)> Private Structure CvtLong
        <FieldOffset(0)> Public LongValue As Integer
        <FieldOffset(0)> Public LoWord As Short
        <FieldOffset(2)> Public HiWord As Short
    End Structure

    Public Function MakeInt(ByVal LoWord As Short, ByVal HiWord As Short) As Integer
        Dim t As CvtLong
        t.HiWord = HiWord
        t.LoWord = LoWord
        Return t.LongValue
    End Function

    Public Sub SplitInt(ByVal Value As Integer, ByRef LoWord As Short, ByRef HiWord As Short)
        Dim t As CvtLong
        t.LongValue = Value
        HiWord = t.HiWord
        LoWord = t.LoWord
    End Sub

    ''' <summary>
    ''' Converts through ToInt32, so the address must fit in 32 bits.
    ''' </summary>
    Public Function IncPtr(ByVal Ptr As IntPtr, ByVal Offset As Integer) As IntPtr
        Dim OffsetPtr As IntPtr = New IntPtr(Ptr.ToInt32 + Offset)
        Return OffsetPtr
    End Function
End Module
End Namespace
