' Stand-in for the company's master-lookup form FrmMs_Get: holds the connection the program hands it.
Imports System.Data.OracleClient

Namespace FrmMs_Get

    Public Class mFrmMs_Get
        Inherits Form
        Public mcnnMate As OracleConnection
    End Class

End Namespace
