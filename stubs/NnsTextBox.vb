' Stand-in for the company's input box control NnsTextBox: a plain TextBox.
Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox
    End Class

End Namespace
