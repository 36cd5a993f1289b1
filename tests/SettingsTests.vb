''' <summary>
''' Tests that the two theme colours are stored, read back and applied. The settings file in the
''' startup folder is deleted in the constructor and in Dispose, so each test starts and ends with
''' no file. g_BackColour and g_ForeColour are the module state shared by frmOptions, frmMain,
''' LoadSettings and SaveSettings.
''' </summary>
Public Class SettingsTests
    Implements IDisposable

    Private ReadOnly SettingsPath As String = IO.Path.Combine(Application.StartupPath, strSettingsFile)

    Public Sub New()
        IO.File.Delete(SettingsPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(SettingsPath)
    End Sub

    ''' <summary>
    ''' frmOptions opens modally from btnOptions_Click, so the answer is registered first. It sets
    ''' the sample label directly and clicks the named button, and the player is returned for the
    ''' checks.
    ''' </summary>
    Private Function ChooseColours(ByVal back As Color, ByVal fore As Color, ByVal button As String) As frmMain
        Dim frm As frmMain = NewPlayer()
        WhenShown(Function(f) TypeOf f Is frmOptions,
                  Sub(f)
                      Dim opt As frmOptions = CType(f, frmOptions)
                      opt.lblSample.BackColor = back
                      opt.lblSample.ForeColor = fore
                      CType(opt.Controls(button), Button).PerformClick()
                  End Sub)
        Handle(frm, "btnOptions_Click", EventArgs.Empty)
        Return frm
    End Function

    <Fact>
    Public Sub StartShowsTheSavedColours()
        ' The colours are written as ARGB integers in the attributes that LoadSettings reads.
        IO.File.WriteAllText(SettingsPath, "<Settings BackColour=""" & Color.Navy.ToArgb() & """ ForeColour=""" & Color.Yellow.ToArgb() & """ />")
        Dim back, fore As Color
        WhenShown(Function(f) f Is frmMn,
                  Sub(f)
                      back = frmMn.BackColor
                      fore = frmMn.txtTitles.ForeColor
                      frmMn.Close()
                  End Sub)
        ' Main returns only after the timer answer has recorded the colours and closed frmMn.
        common.Main()

        Assert.Equal(Color.Navy.ToArgb(), back.ToArgb())
        Assert.Equal(Color.Yellow.ToArgb(), fore.ToArgb())
    End Sub

    <Fact>
    Public Sub NoSettingsFileGivesBlackAndWhite()
        ' With no settings file, LoadSettings yields a black background and white text.
        LoadSettings()
        Using frm As frmMain = NewPlayer()
            Assert.Equal(Color.Black.ToArgb(), frm.BackColor.ToArgb())
            Assert.Equal(Color.White.ToArgb(), frm.txtTitles.ForeColor.ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub OptionsOkSavesAndAppliesTheColours()
        Using frm As frmMain = ChooseColours(Color.Navy, Color.Yellow, "btnOK")
            Assert.Equal(Color.Navy.ToArgb(), frm.BackColor.ToArgb())
            Assert.Equal(Color.Yellow.ToArgb(), frm.btnPlay.ForeColor.ToArgb())
        End Using

        ' Clearing the globals first means the colours that come back must come from the saved
        ' file.
        g_BackColour = Color.Empty
        g_ForeColour = Color.Empty
        LoadSettings()
        Assert.Equal(Color.Navy.ToArgb(), g_BackColour.ToArgb())
        Assert.Equal(Color.Yellow.ToArgb(), g_ForeColour.ToArgb())
    End Sub

    <Fact>
    Public Sub OptionsCancelChangesNothing()
        LoadSettings()
        Using frm As frmMain = ChooseColours(Color.Navy, Color.Yellow, "btnCancel")
            Assert.Equal(Color.Black.ToArgb(), frm.BackColor.ToArgb())
            Assert.Equal(Color.White.ToArgb(), frm.btnPlay.ForeColor.ToArgb())
        End Using
        ' Cancel writes no file.
        Assert.False(IO.File.Exists(SettingsPath))
    End Sub

    <Fact>
    Public Sub AboutOpensFromOptions()
        Dim title As String = Nothing
        Dim logo As Image = Nothing
        Dim description As String = Nothing
        Using opt As New frmOptions
            opt.Show()
            ' AboutBox1 opens modally from btnAbout, so the answer records its contents and then
            ' closes it with OKButton.
            WhenShown(Function(f) TypeOf f Is AboutBox1,
                      Sub(f)
                          Dim about As AboutBox1 = CType(f, AboutBox1)
                          title = about.Text
                          logo = about.LogoPictureBox.Image
                          description = about.TextBoxDescription.Text
                          about.OKButton.PerformClick()
                      End Sub)
            opt.btnAbout.PerformClick()
        End Using

        Assert.Equal("About " & GetType(frmMain).Assembly.GetName().Name, title)
        Assert.NotNull(logo)
        Assert.Contains("sub title", description)
    End Sub
End Class
