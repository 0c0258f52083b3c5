''' <summary>
''' Lets the user open a texture file, choose one of its textures with a numeric selector, and view
''' its first frame and its header as rows of decimal bytes. A timer cycles through the frames of
''' multi-frame textures, using a frame index that each new selection resets to zero.
''' </summary>
Public Class Form1

    Dim file As TextureFile
    Dim curFrame = 0

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click

        If OpenDlg.ShowDialog() = DialogResult.OK Then
            file = New TextureFile(OpenDlg.FileName)
            nuAsset.Value = 0
            nuAsset.Maximum = file.Textures.Count - 1
            ' Called directly because setting Value to 0 raises no change event when it was
            ' already 0, which would leave the previous file's texture shown.
            nuAsset_ValueChanged(Nothing, Nothing)
        End If
    End Sub

    Private Sub nuAsset_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nuAsset.ValueChanged

        If file IsNot Nothing Then
            pbTexture.Image = file.Textures(nuAsset.Value).Frames(0)
            curFrame = 0

            tbDecView.Text = BytesToDec(file.Textures(nuAsset.Value).Header)
        End If

    End Sub

    Public Function BytesToDec(ByVal bytes As Byte()) As String

        Dim str As New System.Text.StringBuilder(bytes.Length * 4)

        For i = 0 To bytes.Length - 1
            ' Starts a new line before every sixteenth byte, for example before indexes 16 and 32,
            ' so each row holds 16 values.
            If (i <> 0) And ((i And &HF) = 0) Then
                str.AppendLine()
            End If

            str.AppendFormat("{0,3}", bytes(i)).Append(" ")
        Next

        Return str.ToString()
    End Function

    Private Sub AnimTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnimTimer.Tick

        If file IsNot Nothing Then

            Dim tex = file.Textures(nuAsset.Value)

            If tex.Frames.Length > 1 Then

                pbTexture.Image = tex.Frames(curFrame)

                curFrame = (curFrame + 1) Mod tex.Frames.Length
            End If

        End If
    End Sub
End Class
