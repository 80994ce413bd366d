' Stand-in for the company's store-master class clsTENPO: the store list, read from the store file
' that replaces the Oracle server.
Imports System.Data.OracleClient

Namespace clsTENPO

    Public Class clsTENPO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.clsCommDB

        Public Function FncTENPO_List() As DataTable
            Return clsCommDB.FncMaster(mcnnMate, "TENPO")
        End Function
    End Class

End Namespace
