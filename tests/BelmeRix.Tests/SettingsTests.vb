<Collection("Program")>
Public Class SettingsTests
    Private ReadOnly P As DemoProgram

    Public Sub New(ByVal program As DemoProgram)
        P = program
    End Sub

    ''' <summary>
    ''' Opens the settings dialog from its menu item, lets edit change the grid and presses STORE.
    ''' </summary>
    Private Sub StoreThroughDialog(ByVal edit As Action(Of DataGridView))
        P.Run(Sub()
                  Dim dialog = BelmeRix.My.MyProject.Forms.FormSettings
                  ' Posted now, run by the dialog's modal loop once it shows.
                  P.Main.BeginInvoke(Sub()
                                         edit(dialog.dgSettings)
                                         dialog.btSTORE.PerformClick()
                                     End Sub)
                  P.Main.PIDCoefficientsToolStripMenuItem.PerformClick()
              End Sub)
    End Sub

    <Fact>
    Public Sub StoredSettingsAreWrittenAndReloadedIntoTheChannels()
        Dim file = P.Main.DefaultConfigDir & P.Main.DefaultSettings
        Dim before = System.IO.File.ReadAllLines(file)
        Dim oldGain As String = Split(before(0), vbTab)(1)
        Dim oldOvp As String = Split(before(2), vbTab)(7)

        StoreThroughDialog(Sub(grid)
                               grid.Rows(0).Cells("PgainI").Value = "0.3"
                               grid.Rows(2).Cells("OVP").Value = "9999"
                           End Sub)
        Dim after = System.IO.File.ReadAllLines(file)
        Assert.Equal(3, after.Length)
        Assert.Equal(15, Split(after(0), vbTab).Length)
        Assert.Equal("0.3000", Split(after(0), vbTab)(1))
        P.Run(Sub()
                  Dim grid = BelmeRix.My.MyProject.Forms.FormSettings.dgSettings
                  Dim ch1 = CType(P.Main.ChannelsPool(0), BelmeRix.BelmeRixLink)
                  Dim ch3 = CType(P.Main.ChannelsPool(2), BelmeRix.BelmeRixLink)
                  Assert.Equal(3, grid.Rows.Count)
                  Assert.Equal(CShort(0.3 * 32768), ch1.PID_P)
                  Assert.Equal(0.3, CDbl(grid.Rows(0).Cells("PgainI").Value))
                  ' OVP above MaxOvp is capped as the stored settings are applied again.
                  Assert.Equal(ch3.MaxOvp, ch3.SetOvervoltage)
                  Assert.Equal(ch3.MaxOvp, CDbl(grid.Rows(2).Cells("OVP").Value))
              End Sub)

        ' The other tests share the program: put the stored values back.
        StoreThroughDialog(Sub(grid)
                               grid.Rows(0).Cells("PgainI").Value = oldGain
                               grid.Rows(2).Cells("OVP").Value = oldOvp
                           End Sub)

        ' A short second line rejects the file: default rows replace the row read before it.
        Dim stored = System.IO.File.ReadAllBytes(file)
        System.IO.File.WriteAllLines(file, {before(0), "4" & vbTab & "0.2500"})
        P.Run(Sub()
                  Dim grid = BelmeRix.My.MyProject.Forms.FormSettings.dgSettings
                  grid.Rows.Clear()
                  Assert.Equal(2, P.Main.LoadSystemSettings())
                  Assert.Equal(3, grid.Rows.Count)
                  Assert.Equal(P.Main.AvgValuesSlew.Length, CType(grid.Rows(0).Cells("SlewRate"), DataGridViewComboBoxCell).Items.Count)
                  System.IO.File.WriteAllBytes(file, stored)
                  grid.Rows.Clear()
                  Assert.Equal(0, P.Main.LoadSystemSettings())
              End Sub)
    End Sub
End Class
