''' <summary>
''' Lets the user choose which channels and parameters to log, then creates, starts, stops and
''' closes a text log whose stream, file name and active flag are held on FormMain. On load, a
''' channel checkbox is shown only for channels with a nonzero MaxVoc that are either group masters
''' or have GroupStatus 0. While a log file is open, the file name and both selection panels are
''' locked. Start needs at least one checked parameter and one checked channel. If no file is open
''' yet, Start creates the file, stores the configuration and writes the header before setting
''' LogActive. Stop clears LogActive and then flushes and closes the stream.
''' </summary>
Public Class FormDatalogging
    Private Sub FormDatalogging_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim aChannel As BelmeRixLink
        With FormMain
            For idx As Integer = 0 To .ChannelsPool.Count - 1
                aChannel = CType(.ChannelsPool.Item(idx), BelmeRixLink)
                ' The checkbox at position idx belongs to pool channel idx, so the panel order
                ' must match the pool order.
                CType(fpLogChannels.Controls(idx), CheckBox).Visible = (aChannel.MaxVoc <> 0) And (aChannel.GroupMaster Or aChannel.GroupStatus = 0)
            Next
            btSTART.Enabled = Not (FormMain.LogActive)
            btSTOP.Enabled = FormMain.LogActive
            ' A stored name means a log file is still open, so its name is shown instead of a new
            ' time-stamped default.
            If .LogFileName = Nothing Then
                tbFileName.Text = "Data log " & FormMain.GetTimeStamp()
                tbFileName.Enabled = True
                fpLogChannels.Enabled = True
                fpParms.Enabled = True
            Else
                tbFileName.Text = FormMain.LogFileName
                tbFileName.Enabled = False
                fpLogChannels.Enabled = False
                fpParms.Enabled = False
            End If
        End With
    End Sub

    Private Sub btMeasAll_Click(sender As Object, e As EventArgs) Handles btMeasAll.Click
        ' Selection changes are ignored while the panels are locked by an open or active log.
        If fpLogChannels.Enabled Then
            For Each Ctrl In fpParms.Controls
                Ctrl.checked = True
            Next
        End If
    End Sub

    Private Sub btMeasNone_Click(sender As Object, e As EventArgs) Handles btMeasNone.Click
        If fpLogChannels.Enabled Then
            For Each Ctrl In fpParms.Controls
                Ctrl.checked = False
            Next
        End If
    End Sub

    Private Sub btChanAll_Click(sender As Object, e As EventArgs) Handles btChanAll.Click
        If fpLogChannels.Enabled Then
            For Each Ctrl In fpLogChannels.Controls
                ' Hidden channels end up unchecked, so All selects only the channels that Load
                ' made visible.
                Ctrl.checked = Ctrl.visible
            Next
        End If
    End Sub

    Private Sub btChanNone_Click(sender As Object, e As EventArgs) Handles btChanNone.Click
        If fpLogChannels.Enabled Then
            For Each Ctrl In fpLogChannels.Controls
                Ctrl.checked = False
            Next
        End If
    End Sub

    Private Sub btSTART_Click(sender As Object, e As EventArgs) Handles btSTART.Click
        Dim flgChecked As Boolean
        flgChecked = False
        For Each Ctrl In fpParms.Controls
            If Ctrl.Checked Then
                flgChecked = True
                Exit For
            End If
        Next
        If Not flgChecked Then
            MsgBox("No parameters were selected.", MsgBoxStyle.Critical, "Data Logging Setup")
            Exit Sub
        End If
        flgChecked = False
        For Each Ctrl In fpLogChannels.Controls
            If Ctrl.Checked Then
                flgChecked = True
                Exit For
            End If
        Next
        If Not flgChecked Then
            MsgBox("No channels were selected.", MsgBoxStyle.Critical, "Data Logging Setup")
            Exit Sub
        End If
        ' When FormMain already holds a file name, logging continues in that file without writing
        ' a new header.
        If FormMain.LogFileName = Nothing Then
            Try
                FormMain.LogStream = IO.File.CreateText(FormMain.DefaultDatalogDir & tbFileName.Text & ".txt")
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Create data logging file")
                Exit Sub
            End Try
            FormMain.StoreLogConfig()
            FormMain.WriteLogHeader()
            FormMain.LogFileName = tbFileName.Text
        End If
        Threading.Thread.Sleep(200)
        ' LogTimer is reset before LogActive turns true, so each start counts from zero.
        FormMain.LogTimer = 0
        FormMain.LogActive = True
        btSTART.Enabled = Not (FormMain.LogActive)
        btSTOP.Enabled = FormMain.LogActive
        fpLogChannels.Enabled = Not (FormMain.LogActive)
        fpParms.Enabled = Not (FormMain.LogActive)
    End Sub

    Private Sub btSTOP_Click(sender As Object, e As EventArgs) Handles btSTOP.Click
        ' LogActive is cleared and a 200 ms wait follows before the stream is closed, so the close
        ' comes after logging stops. LogFileName is cleared only if the close succeeds.
        FormMain.LogActive = False
        btSTART.Enabled = Not (FormMain.LogActive)
        btSTOP.Enabled = FormMain.LogActive
        fpLogChannels.Enabled = Not (FormMain.LogActive)
        fpParms.Enabled = Not (FormMain.LogActive)
        Threading.Thread.Sleep(200)
        Try
            FormMain.LogStream.Flush()
            FormMain.LogStream.Close()
            FormMain.LogFileName = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Close data logging file")
        End Try
    End Sub

    Private Sub udRate_ValueChanged(sender As Object, e As EventArgs) Handles udRate.ValueChanged
        Dim aInterval As Double
        aInterval = FormMain.HwCommInterval / 1000
        ' The rate snaps down to a whole multiple of the hardware interval. For example, with a
        ' 250 ms interval, 1.3 becomes floor(5.2)·0.25 = 1.25 plus 0.000001. Setting Value raises
        ' this event again, but floor(5.000004) is still 5, so the value settles.
        udRate.Value = Math.Floor(udRate.Value / aInterval) * aInterval + 0.000001
        FormMain.LogInterval = udRate.Value / aInterval
    End Sub
End Class
