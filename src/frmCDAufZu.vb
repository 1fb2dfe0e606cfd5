''' <summary>
''' Lists the CD-ROM drives and opens or closes the tray of the selected one through Module1. The
''' selected index and the window position are kept with SaveSetting and GetSetting. With fewer than
''' two drives listed, loading opens the tray at once and closing it ends the program.
''' </summary>
Public Class frmCDAufZu

    Private Sub cmdAuf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAuf.Click
        ' The first two characters of an entry such as "D:\  [Label]" give "D:", which DriveOpen
        ' uses unchanged.
        DriveOpen(Mid(lstCD.Text, 1, 2))
        ' The index is stored under the fixed name CDAufZu, while the position uses Me.Name; the
        ' load handler reads both back under the same keys.
        SaveSetting("CDAufZu", "Options", "CD-Nr", lstCD.SelectedIndex)
        cmdZu.Focus()
    End Sub

    Private Sub cmdZu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZu.Click
        DriveClose(Mid(lstCD.Text, 1, 2))
        ' With one drive or none there is nothing to choose, so the position is saved and the
        ' program ends.
        If lstCD.Items.Count < 2 Then
            SaveSetting(Me.Name, "Options", "FormTop", CStr(Me.Top))
            SaveSetting(Me.Name, "Options", "FormLeft", CStr(Me.Left))
            End
        End If
        cmdExit.Focus()
    End Sub

    Private Sub frmCDAufZu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim d As System.IO.DriveInfo
        Dim di As System.IO.DriveInfo()
        Dim nr As Integer
        Me.Top = GetSetting(Me.Name, "Options", "FormTop", "100")
        Me.Left = GetSetting(Me.Name, "Options", "FormLeft", "100")

        di = System.IO.DriveInfo.GetDrives()
        For nr = 0 To di.Length - 1
            d = di(nr)
            If d.DriveType = System.IO.DriveType.CDRom Then
                If d.IsReady Then
                    lstCD.Items.Add(d.Name & "  [" & d.VolumeLabel & "]")
                Else
                    lstCD.Items.Add(d.Name & "  [frei]")
                End If
            End If
        Next

        Dim savedIndex As Integer = CInt(GetSetting("CDAufZu", "Options", "CD-Nr", "0"))
        ' Assignment is skipped when fewer drives exist than when the index was saved.
        If savedIndex < lstCD.Items.Count Then
            lstCD.SelectedIndex = savedIndex
        End If
        If lstCD.Items.Count < 2 Then
            DriveOpen(Mid(lstCD.Text, 1, 2))
            Me.Show()
            cmdZu.Focus()
        End If
    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        SaveSetting(Me.Name, "Options", "FormTop", CStr(Me.Top))
        SaveSetting(Me.Name, "Options", "FormLeft", CStr(Me.Left))
        End
    End Sub

    Private Sub lstCD_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCD.SelectedIndexChanged
        cmdAuf.Focus()
    End Sub
End Class
