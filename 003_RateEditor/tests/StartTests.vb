''' <summary>
''' Checks what the form shows right after loading. On a new database the Default table is created,
''' selected and bold. Without an ini the form reports an error, and the About and Exit menu items
''' behave as expected.
''' </summary>
Public Class StartTests
    <Theory>
    <InlineData("LT")>
    <InlineData("SQL")>
    Public Sub StartCreatesRatesWithDefaultTableSelected(backend As String)
        OnUiThread(Sub()
                       Dim Form = StartForm(backend)
                       ' The working directory and database are new, so Default must have been
                       ' created at start and is the only table.
                       Assert.Equal({"Default"}, Texts(Form.TableList))
                       Assert.True(Form.TableList.Items(0).Selected)
                       Assert.True(Form.TableList.Items(0).Font.Bold)
                       Assert.Equal("Table 'Default' selected...", Form.Status_Label.Text)
                       Form.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub StartWithoutIniRefusesActions()
        OnUiThread(Sub()
                       Dim Form = StartForm("")
                       ' StartForm wrote no ini for an empty backend, so any action is expected to
                       ' report the uninitialized connection.
                       Assert.Equal("Settings could not be loaded. Please reconfigure.", Form.Status_Label.Text)
                       AddTable(Form, "Alpha")
                       Assert.Equal("SQL Connection is not initialized...", Form.Status_Label.Text)
                       Assert.Empty(Texts(Form.TableList))
                       Form.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub HelpAboutOpensAboutFormAndExitCloses()
        OnUiThread(Sub()
                       Dim Form = StartForm("LT")
                       Form.AboutToolStripMenuItem.PerformClick()
                       Pump()
                       ' My.Forms returns one default AboutBox per thread, so the instance the
                       ' menu opened is the one inspected here.
                       Assert.True(Global.RateEditor.My.MyProject.Forms.AboutBox.Visible)
                       Assert.StartsWith("Version ", Global.RateEditor.My.MyProject.Forms.AboutBox.LabelVersion.Text)
                       Global.RateEditor.My.MyProject.Forms.AboutBox.OKButton.PerformClick()
                       Form.ExitToolStripMenuItem.PerformClick()
                       Pump()
                       ' Exit is expected to dispose the main form, not just hide it.
                       Assert.True(Form.IsDisposed)
                   End Sub)
    End Sub
End Class

''' <summary>
''' Uses the SQL backend only and checks the ini password both as plain text and encrypted.
''' </summary>
Public Class SqlServerLoginTests
    <Fact>
    Public Sub StartDecryptsEncryptedPassword()
        OnUiThread(Sub()
                       ' With the encrypted flag, the harness stores the Triple DES Base64 of the
                       ' password; a listed Default table shows that the program decrypted it and
                       ' logged in.
                       Dim Form = StartForm("SQL", "secret", True)
                       Assert.Equal({"Default"}, Texts(Form.TableList))
                       Form.Close()
                   End Sub)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub WrongPasswordIsRefusedAndActionsReportIt(encrypt As Boolean)
        OnUiThread(Sub()
                       Dim Form = StartForm("SQL", "wrong", encrypt)
                       ' Whether the wrong password is stored plain or encrypted, the login fails
                       ' and no table is listed.
                       Assert.Empty(Texts(Form.TableList))
                       AddTable(Form, "Alpha")
                       Assert.Equal("SQL Connection is not initialized...", Form.Status_Label.Text)
                       Form.Close()
                   End Sub)
    End Sub
End Class
