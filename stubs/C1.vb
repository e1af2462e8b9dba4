' Stands in for the third-party input control library's button (C1.Win.C1Input.C1Button), which can't be had.
' The designers only set ordinary Button properties, so a plain Button serves.
Namespace C1.Win.C1Input

    Public Class C1Button
        Inherits System.Windows.Forms.Button
    End Class

End Namespace
