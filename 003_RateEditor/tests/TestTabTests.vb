''' <summary>
''' Checks the test tab's two calculators against rates 90 and 901, both of which are expected to
''' use the longest matching prefix.
''' </summary>
Public Class TestTabTests
    <Theory>
    <InlineData("LT")>
    <InlineData("SQL")>
    Public Sub AuthorizedSecondsAndChargedAmountUseLongestPrefix(backend As String)
        OnUiThread(Sub()
                       Dim Form = StartForm(backend)
                       AddRate(Form, "90", "Turkey", "60", "1")
                       AddRate(Form, "901", "Turkey Mobile", "60", "2")
                       Form.RateEditorTabs.SelectedTab = Form.TestTab
                       Pump()
                       Form.CAPhoneNumber.Text = "90123"
                       Form.Credit.Text = "10"
                       Form.CalculateCAButton.PerformClick()
                       ' 90123 matches 901 at 2 per 60 seconds, so a credit of 10 buys 5 units, or
                       ' 300 seconds.
                       Assert.Equal("300 seconds", Form.AuthorizedAmount.Text)
                       Form.CCPhoneNumber.Text = "90123"
                       Form.UsedSeconds.Text = "61"
                       Form.CalculateCCButton.PerformClick()
                       ' 61 seconds rounds up to two 60-second units, and at 2 each that gives 4.
                       Assert.Equal("4", Form.ChargedAmount.Text)
                       Form.Close()
                   End Sub)
    End Sub
End Class
