''' <summary>
''' Tests the rate boxes on both backends: adding, updating in place, rejecting bad input, sorting
''' by column click and deleting after confirmation. Each action goes through the control's own
''' click or key path by PerformClick or Raise, and both pump the message loop so the list shows the
''' change before the asserts.
''' </summary>
Public Class RateTests
    <Theory>
    <InlineData("LT")>
    <InlineData("SQL")>
    Public Sub AddUpdateAndRefuseRates(backend As String)
        OnUiThread(Sub()
                       Dim Form = StartForm(backend)
                       ' The comma in 0,05 is expected to be read as a decimal point and shown as
                       ' 0.05.
                       AddRate(Form, "90", "Turkey", "60", "0,05")
                       Assert.Equal("Default table has 1 record(s).", Form.Status_Label.Text)
                       Assert.Equal({"90", "Turkey", "60", "0.05"}, Form.RateList.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
                       Form.Dest.Text = "Turkey Fixed"
                       Form.Res.Text = "30"
                       Form.Prc.Text = "0.1"
                       ' Enter in the price box with an existing prefix is expected to update row
                       ' 90 rather than add a second row.
                       Raise(Form.Prc, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                       Assert.Equal({"90", "Turkey Fixed", "30", "0.1"}, Form.RateList.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
                       ' Each set breaks one field: a non-numeric prefix, an empty destination, a
                       ' zero resolution and a non-numeric price.
                       For Each Bad In {({"Prefix", "Iran", "60", "1"}), ({"98", "", "60", "1"}), ({"98", "Iran", "0", "1"}), ({"98", "Iran", "60", "Price"})}
                           AddRate(Form, Bad(0), Bad(1), Bad(2), Bad(3))
                           Assert.Equal("Invalid parameter(s) specified for the new rate entry...", Form.Status_Label.Text)
                       Next
                       Assert.Equal({"90"}, Texts(Form.RateList))
                       Form.Close()
                   End Sub)
    End Sub

    <Theory>
    <InlineData("LT")>
    <InlineData("SQL")>
    Public Sub ClickSortAndDeleteRates(backend As String)
        OnUiThread(Sub()
                       Dim Form = StartForm(backend)
                       AddRate(Form, "90", "Turkey", "60", "1")
                       AddRate(Form, "44", "UK", "30", "2")
                       Assert.Equal({"44", "90"}, Texts(Form.RateList))
                       ' Column 1 is the destination, so Turkey sorts before UK and the prefix
                       ' order flips.
                       Raise(Form.RateList, "OnColumnClick", New ColumnClickEventArgs(1))
                       Assert.Equal({"90", "44"}, Texts(Form.RateList))
                       Form.RateList.Items(1).Selected = True
                       Raise(Form.RateList, "OnClick", EventArgs.Empty)
                       Assert.Equal({"44", "UK", "30", "2"}, {Form.PFix.Text, Form.Dest.Text, Form.Res.Text, Form.Prc.Text})
                       ' This is armed before the Delete key because the confirmation box is modal
                       ' and Raise does not return until it closes; the timer ticks inside that
                       ' modal loop.
                       AnswerYes()
                       Raise(Form.RateList, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                       Assert.Equal({"90"}, Texts(Form.RateList))
                       Form.Close()
                   End Sub)
    End Sub
End Class
