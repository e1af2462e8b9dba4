' Stands in for the POS maker's clsAdjustFormAndControl library (AdjustForm), which can't be had.
' Scales forms designed for 1024x768 to the primary screen size. Only direct children are scaled:
' callers pass nested containers themselves, so recursing would scale them twice.
Namespace clsAdjustFormAndControl

    Public NotInheritable Class AdjustForm
        Public Const DesignWidth As Integer = 1024
        Public Const DesignHeight As Integer = 768

        Private Shared Function ScreenBounds() As Rectangle
            Try
                If Screen.PrimaryScreen IsNot Nothing AndAlso Screen.PrimaryScreen.Bounds.Width > 0 AndAlso Screen.PrimaryScreen.Bounds.Height > 0 Then
                    Return Screen.PrimaryScreen.Bounds
                End If
            Catch ex As Exception
            End Try
            Return New Rectangle(0, 0, DesignWidth, DesignHeight)
        End Function

        Private Shared Function RatioX() As Double
            Return ScreenBounds().Width / DesignWidth
        End Function

        Private Shared Function RatioY() As Double
            Return ScreenBounds().Height / DesignHeight
        End Function

        Public Shared Function AdjustSizeByScreenResolution(ByVal designSize As Size) As Size
            Return New Size(CInt(designSize.Width * RatioX()), CInt(designSize.Height * RatioY()))
        End Function

        Public Shared Sub AdjustControlByScreenResolution(ByVal ctl As Control)
            If ctl Is Nothing Then Return
            Dim rx As Double = RatioX(), ry As Double = RatioY()
            If rx = 1 AndAlso ry = 1 Then Return
            ctl.SuspendLayout()
            For Each child As Control In ctl.Controls
                child.SetBounds(CInt(child.Left * rx), CInt(child.Top * ry), CInt(child.Width * rx), CInt(child.Height * ry))
            Next
            ctl.ResumeLayout()
        End Sub

        Public Shared Sub AdjustColumnInListviewByScreenResolution(ByVal lvw As ListView)
            If lvw Is Nothing Then Return
            Dim rx As Double = RatioX()
            For Each col As ColumnHeader In lvw.Columns
                col.Width = CInt(col.Width * rx)
            Next
        End Sub
    End Class

End Namespace
