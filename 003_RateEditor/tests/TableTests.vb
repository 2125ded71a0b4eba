''' <summary>
''' Tests the table list on both backends: prefix search, creating, selecting, updating and refusing
''' tables, and deleting after confirmation. SelectTable first lists every table with an empty
''' search and then clicks the item, because an earlier search may have narrowed the list. Rates
''' added later land in whichever table was clicked last.
''' </summary>
Public Class TableTests
    <Theory>
    <InlineData("LT")>
    <InlineData("SQL")>
    Public Sub SearchListsTablesByPrefixOrAll(backend As String)
        OnUiThread(Sub()
                       Dim Form = StartForm(backend)
                       AddTable(Form, "Alpha")
                       AddTable(Form, "Albert")
                       ' The search is expected to match by prefix regardless of case and to list
                       ' matches in name order, so Default is left out.
                       Form.TableSearch.Text = "al"
                       Form.TableSearch_Button.PerformClick()
                       Pump()
                       Assert.Equal({"Albert", "Alpha"}, Texts(Form.TableList))
                       ' A lone space is expected to count as no filter, and Enter in the box acts
                       ' like the button.
                       Form.TableSearch.Text = " "
                       Raise(Form.TableSearch, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                       Assert.Equal({"Albert", "Alpha", "Default"}, Texts(Form.TableList))
                       Form.Close()
                   End Sub)
    End Sub

    <Theory>
    <InlineData("LT")>
    <InlineData("SQL")>
    Public Sub CreateSelectAndUpdateTable(backend As String)
        OnUiThread(Sub()
                       Dim Form = StartForm(backend)
                       AddTable(Form, "Alpha")
                       Assert.Equal("Rate table 'Alpha' has been created...", Form.Status_Label.Text)
                       ' A new table is expected to be selected at once, before any click.
                       Assert.True(Form.TableList.Items("Alpha").Selected)
                       SelectTable(Form, "Alpha")
                       AddRate(Form, "44", "UK", "60", "1")
                       SelectTable(Form, "Default")
                       ' The rate added while Alpha was selected must not show under Default.
                       Assert.Empty(Texts(Form.RateList))
                       SelectTable(Form, "Alpha")
                       Assert.Equal("Alpha table has 1 record(s).", Form.Status_Label.Text)
                       Assert.True(Form.TableList.Items("Alpha").Font.Bold)
                       Assert.Equal({"44"}, Texts(Form.RateList))
                       Assert.Equal("Alpha", Form.EditTableName.Text)
                       ' The type box offers the types that the program knows (VoIP); saving a listed table updates its type.
                       AddTable(Form, "Alpha")
                       ' Saving a listed name is expected to update it, not duplicate it, and to
                       ' leave only Alpha in the list.
                       Assert.Equal("Rate table 'Alpha' has been updated...", Form.Status_Label.Text)
                       Assert.Equal({"Alpha"}, Texts(Form.TableList))
                       Assert.True(Form.TableList.Items("Alpha").Selected)
                       ' A table that the database refuses is reported, not listed.
                       RefuseRowsNamedRefused(backend)
                       ' The trigger fires on inserts into Rates, so its message reaching the
                       ' status label shows that creating a table writes a Rates row under the
                       ' table's name.
                       AddTable(Form, "Refused")
                       Assert.Contains("Row refused", Form.Status_Label.Text)
                       Assert.Empty(Texts(Form.TableList))
                       Form.Close()
                   End Sub)
    End Sub

    <Theory>
    <InlineData("LT")>
    <InlineData("SQL")>
    Public Sub DeleteTableAfterYes(backend As String)
        OnUiThread(Sub()
                       Dim Form = StartForm(backend)
                       AddTable(Form, "Alpha")
                       ' Lists the tables so that Alpha has an item to select for the Delete key.
                       Form.TableSearch_Button.PerformClick()
                       Pump()
                       Form.TableList.Items("Alpha").Selected = True
                       ' This is armed before Delete because the confirmation box is modal and
                       ' blocks Raise until it is answered.
                       AnswerYes()
                       Raise(Form.TableList, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                       Assert.Equal("Selected rate table(s) has been deleted...", Form.Status_Label.Text)
                       ' Only the selected table is removed; Default stays.
                       Assert.Equal({"Default"}, Texts(Form.TableList))
                       Form.Close()
                   End Sub)
    End Sub
End Class
