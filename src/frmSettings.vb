Imports SJVars.clsShared

''' <summary>
''' File > Cache Settings: the three file cache limits that clsXcopy.StartCopy reads. OK stores
''' them in the settings; Cancel changes nothing.
''' </summary>
Public Class frmSettings
    Inherits System.Windows.Forms.Form

    Friend WithEvents nudCacheCount As New NumericUpDown
    Friend WithEvents nudMaxCacheFileSize As New NumericUpDown
    Friend WithEvents nudCacheMem As New NumericUpDown
    Friend WithEvents cmdOK As New Button
    Friend WithEvents cmdCancel As New Button

    Public Sub New()
        Dim Labels() As String = {"Files in cache:", "Largest cached file (kb):", "Cache memory (mb):"}
        Dim Boxes() As NumericUpDown = {nudCacheCount, nudMaxCacheFileSize, nudCacheMem}

        For Q As Integer = 0 To 2
            Controls.Add(New Label With {.Text = Labels(Q), .Location = New Point(12, 16 + Q * 30), .AutoSize = True})
            Boxes(Q).Location = New Point(170, 12 + Q * 30)
            ' Maximum and Minimum are set here, before Value is assigned below, because
            ' NumericUpDown throws when Value lies outside them; the default Maximum of 100 would
            ' reject larger stored values. Each stored value must lie between 1 and 100000.
            Boxes(Q).Maximum = 100000
            Boxes(Q).Minimum = 1
            Controls.Add(Boxes(Q))
        Next
        ' Each box shows its stored setting, or the DEFAULT_ constant when the key is unset.
        nudCacheCount.Value = cSettings.sGet("CacheCount", DEFAULT_CACHE_COUNT)
        nudMaxCacheFileSize.Value = cSettings.sGet("MaxCacheFileSize", DEFAULT_MAX_FILE_SIZE_KB)
        nudCacheMem.Value = cSettings.sGet("CacheMem", DEFAULT_CACHE_SIZE_MB)

        cmdOK.Text = "OK"
        cmdOK.Location = New Point(115, 110)
        cmdCancel.Text = "Cancel"
        ' Cancel closes the dialog through its DialogResult alone, so no setting is written. OK
        ' has no DialogResult of its own, so its Click handler stores the values first.
        cmdCancel.DialogResult = DialogResult.Cancel
        cmdCancel.Location = New Point(200, 110)
        Controls.Add(cmdOK)
        Controls.Add(cmdCancel)
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Text = "Cache Settings"
        ClientSize = New Size(300, 145)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' Value is a Decimal, so it is converted to Integer before storing. The keys must match
        ' those read in New.
        cSettings.sSet("CacheCount", CInt(nudCacheCount.Value))
        cSettings.sSet("MaxCacheFileSize", CInt(nudMaxCacheFileSize.Value))
        cSettings.sSet("CacheMem", CInt(nudCacheMem.Value))
        ' Setting DialogResult here closes the modal dialog only after all three values are
        ' stored.
        DialogResult = DialogResult.OK
    End Sub
End Class
