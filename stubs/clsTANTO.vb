' Stand-in for the company's staff-master class clsTANTO: holds the connection the program hands it.
Imports System.Data.OracleClient

Namespace clsTANTO

    Public Class clsTANTO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.clsCommDB
    End Class

End Namespace
