' Stand-in for the company's department-master class clsBUMON: a department's name and the
' department list, read from the store that replaces the Oracle server.
Imports System.Data.OracleClient

Namespace clsBUMON

    Public Structure udtBUMON
        Dim mintBUMON As Integer
        Dim mstrBUMON_NM As String
    End Structure

    Public Class clsBUMON
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.clsCommDB
        Public mudtBUMON(0) As udtBUMON

        Public Sub sub部門_Clear_All()
            ReDim mudtBUMON(0)
        End Sub

        ''' <summary>mudtBUMON(0).mintBUMON の部門名称を読む。無い時は False。</summary>
        Public Function fnc部門_get() As Boolean
            For Each row As DataRow In FncBUMON_List().Rows
                If CInt(row("BUMON_CD")) = mudtBUMON(0).mintBUMON Then
                    mudtBUMON(0).mstrBUMON_NM = CStr(row("BUMON_NM"))
                    Return True
                End If
            Next
            Return False
        End Function

        Public Function FncBUMON_List() As DataTable
            Return clsCommDB.FncMaster(mcnnMate, "BUMON")
        End Function
    End Class

End Namespace
