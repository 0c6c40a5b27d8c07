' Formats a byte count in the largest unit of 1,024 that reaches at least one whole unit.
Option Explicit On
Module modFormatKB

    Public Function FormatKB(ByVal Amount As Long, Optional ByVal ByteSize As Boolean = False) As String

        Dim dKB As Double
        Dim dMB As Double
        Dim dGB As Double
        Dim dTB As Double

        dKB = Amount / 1024
        dMB = dKB / 1024
        dGB = dMB / 1024
        dTB = dGB / 1024

        If Fix(dTB) <> 0 Then
            FormatKB = Format$(dTB, "0.00") + " TB"
        ElseIf Fix(dGB) <> 0 Then
            FormatKB = Format$(dGB, "0.00") + " GB"
        ElseIf Fix(dMB) <> 0 Then
            FormatKB = Format$(dMB, "0.00") + " MB"
        ElseIf Fix(dKB) <> 0 Then
            FormatKB = Format$(dKB, "0.00") + " KB"
        Else
            ' Amounts under 1 KB return here, so the ByteSize suffix is never added to them: 500
            ' gives "500 Bytes".
            Return Format$(Amount, "#,##0") + " Bytes"
        End If

        ' For 1536, dKB is 1.5, which gives "1.50 KB (1,536 Bytes)".
        If ByteSize Then FormatKB = FormatKB + " (" + Format$(Amount, "#,##0") + " Bytes)"

    End Function

End Module
