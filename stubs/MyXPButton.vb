' Stands in for the third-party XP-style button control (MyXPButton) that can't be had.
' A plain Button that keeps the style properties the designers set; it paints as a normal Button.
Namespace MyXPButton

    ' Namespace-level holder of the two style enums (written MyXPButton.emunType.X in the designers).
    Public NotInheritable Class emunType
        Public Enum BtnShape As Integer
            Rectangle = 0
            Ellipse = 1
        End Enum

        Public Enum XPStyle As Integer
            [Default] = 0
            Blue = 1
            OliveGreen = 2
            Silver = 3
            XP = 4
            DefaultXP = 5
            Flat = 6
            Standard = 7
            Style2003 = 8
            OfficeXP = 9
            Calendar = 10
            Color = 11
            Gel = 12
            Glass = 13
            StyleManager = 14
            [System] = 15
            Vista = 16
            VistaTriColor = 17
        End Enum
    End Class

    Public Class MyXPButton
        Inherits System.Windows.Forms.Button

        Public Property AdjustImageLocation As Point = New Point(0, 0)
        Public Property BtnShape As emunType.BtnShape = emunType.BtnShape.Rectangle
        Public Property BtnStyle As emunType.XPStyle = emunType.XPStyle.Default
        Public Property ButtonColorA As Color = Color.Empty
        Public Property ButtonColorB As Color = Color.Empty

        ' Button.PerformClick does nothing while the form is still loading (CanSelect False);
        ' callers expect the Click handlers to run. A disabled button still ignores it.
        Public Shadows Sub PerformClick()
            If Not Enabled Then Return
            OnClick(EventArgs.Empty)
        End Sub
    End Class

End Namespace
