Public Class StartTests
    <Theory>
    <InlineData("LT")>
    Public Sub StartCreatesRatesWithDefaultTableSelected(backend As String)
        OnUiThread(Sub()
                       Dim Form = StartForm(backend)
                       Assert.Equal({"Default"}, Texts(Form.TableList))
                       Assert.True(Form.TableList.Items(0).Selected)
                       Assert.True(Form.TableList.Items(0).Font.Bold)
                       Assert.Equal("Table 'Default' selected...", Form.Status_Label.Text)
                       Form.Close()
                   End Sub)
    End Sub
End Class
