' Stand-in for the company's system-master class clsSYSTM: reads the company's system row (fiscal
' start month, closing day) from the store that replaces the Oracle server.
Imports System.Data.OracleClient

Namespace clsSYSTM

    Public Structure udtSYSTM
        Dim mintKAISYA As Integer
        Dim mstrKAISYA_NM As String
        Dim mintHAJIME As Integer
        Dim mintSIME As Integer
    End Structure

    Public Class clsSYSTM
        Public mcnnMate As OracleConnection
        Public mudtSYSTM(0) As udtSYSTM

        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub

        ''' <summary>mudtSYSTM(0).mintKAISYA の会社のシステム行を読む。無い時は False。</summary>
        Public Function fncシステム_get() As Boolean
            For Each row As DataRow In clsCommDB.FncMaster(mcnnMate, "SYSTM").Rows
                If CInt(row("KAISYA")) = mudtSYSTM(0).mintKAISYA Then
                    mudtSYSTM(0).mstrKAISYA_NM = CStr(row("KAISYA_NM"))
                    mudtSYSTM(0).mintHAJIME = CInt(row("HAJIME"))
                    mudtSYSTM(0).mintSIME = CInt(row("SIME"))
                    Return True
                End If
            Next
            Return False
        End Function
    End Class

End Namespace
