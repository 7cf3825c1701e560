''' <summary>
''' Full-screen overlay on which the user picks a screen area with a left-button drag. PictureBox1
''' is stretched over the dragged rectangle while the mouse moves. On release the rectangle is
''' copied through CaptureWindow into the shared recPicture and the form closes. Closing by Escape
''' or double-click without a finished drag leaves recPicture at the Nothing set on each activation.
''' </summary>
Friend Class caprect
    Dim XStart, YStart As Single
    Dim CopyWidth, CopyHeight As Integer

    Private Sub caprect_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Placed at (-1, -1) and one pixel larger than the working area, so it covers that area
        ' edge to edge.
        Me.Left = -1
        Me.Top = -1
        Me.Width = My.Computer.Screen.WorkingArea.Width + 1
        Me.Height = My.Computer.Screen.WorkingArea.Height + 1
        recPicture = Nothing
    End Sub

    Private Sub caprect_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        Me.Close()
    End Sub

    Private Sub caprect_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            XStart = e.X
            YStart = e.Y
            PictureBox1.Left = e.X
            PictureBox1.Top = e.Y
            PictureBox1.Width = 1
            PictureBox1.Height = 1
            PictureBox1.Visible = True
        End If
    End Sub

    Private Sub caprect_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Exit Sub
        End If
        ' The top-left corner and the absolute sizes let the drag go in any direction: a start of
        ' (200, 150) with the mouse at (120, 190) gives location (120, 150) and size 80 x 40.
        Dim newx, newy, neww, newh As Single
        If e.X > XStart Then
            newx = XStart
        Else
            newx = e.X
        End If
        If e.Y > YStart Then
            newy = YStart
        Else
            newy = e.Y
        End If
        neww = Math.Abs(e.X - XStart)
        newh = Math.Abs(e.Y - YStart)
        'magic 
        Dim point As New Point()
        point.X = newx
        point.Y = newy
        PictureBox1.Location = point
        Dim size As New Size()
        size.Width = neww
        size.Height = newh
        PictureBox1.Size = size
    End Sub

    Private Sub caprect_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' Only the left button drags an area; another button's release picks none.
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Exit Sub
        End If
        ' The selection box is hidden and the form repainted before the copy, so its outline stays
        ' out of the captured pixels.
        Me.PictureBox1.Visible = False
        Me.Refresh()
        Dim newx, newy, neww, newh As Single
        If e.X > XStart Then
            newx = XStart
        Else
            newx = e.X
        End If
        If e.Y > YStart Then
            newy = YStart
        Else
            newy = e.Y
        End If
        neww = Math.Abs(e.X - XStart)
        newh = Math.Abs(e.Y - YStart)
        ' A click without a drag picks no area; the overlay stays open, so a double-click cancels.
        If neww = 0 Or newh = 0 Then Exit Sub
        ' The rectangle is in form coordinates and is copied from the form's whole-window DC
        ' (bClient False).
        recPicture = JRcapzure.CaptureWindow(CLng(Me.Handle), False, CLng(newx), CLng(newy), CLng(neww), CLng(newh))
        Me.Close()
    End Sub

    Private Sub caprect_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
End Class 
