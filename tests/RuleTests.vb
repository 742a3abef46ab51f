''' <summary>The INI file that Form1 keeps, and the list's sort order.</summary>
<TestFixture()>
Public Class RuleTests

    <Test()>
    Public Sub IniValuesRoundTripAndKeysAndSectionsAreDeleted()
        ' A fresh file in a new folder, so no earlier keys interfere.
        Dim ini As New IniFileHandler(IO.Path.Combine(NewFolder(), "t.ini"))

        ini.SetIniString("Common", "Left", "-12")
        ini.SetIniString("Common", "Name", "a=b")
        ini.SetIniString("List", "View", "1")
        ' Section and key names match regardless of case.
        Assert.That(ini.GetIniInt("common", "LEFT", 5), [Is].EqualTo(-12))
        Assert.That(ini.GetIniString("Common", "Name"), [Is].EqualTo("a=b"))
        Assert.That(ini.GetIniString("Common", "Missing", "default"), [Is].EqualTo("default"))
        ' A value that is present but not numeric reads as 0; the default 5 applies only when the
        ' key is absent, as after DelIniKey.
        Assert.That(ini.GetIniInt("Common", "Name", 5), [Is].EqualTo(0))

        ini.DelIniKey("Common", "Left")
        Assert.That(ini.GetIniInt("Common", "Left", 5), [Is].EqualTo(5))
        Assert.That(ini.GetIniString("Common", "Name"), [Is].EqualTo("a=b"))

        ini.DelIniSection("Common")
        Assert.That(ini.GetIniString("Common", "Name", "gone"), [Is].EqualTo("gone"))
        Assert.That(ini.GetIniInt("List", "View", 5), [Is].EqualTo(1))
    End Sub

    Private Shared Function Item(ByVal strTitle As String, ByVal lngSize As Long, ByVal intRunCount As Integer) As ListViewVirtualItem
        ' The title fills all three text columns; only size and run count differ between items.
        Return New ListViewVirtualItem(1, 1, True, strTitle, strTitle, strTitle, "txt", lngSize, "", "", "", intRunCount)
    End Function

    <Test()>
    Public Sub SizesAndRunCountsSortAsNumbersAndTheSameColumnAgainReverses()
        Dim items As New List(Of ListViewVirtualItem)({Item("a", 1000, 10), Item("b", 900, 9), Item("c", 95, 100)})
        ' Column 4 sorts by size as numbers: 95, 900, 1000 gives c, b, a, whereas text order would
        ' give a, b, c.
        Dim sorter As New ListViewVirtualItemComparer(4, SortOrder.Ascending)

        items.Sort(sorter)
        Assert.That(items.Select(Function(i) i.Text), [Is].EqualTo({"c", "b", "a"}))

        ' Setting the column that is already set reverses the order.
        sorter.Column = 4
        items.Sort(sorter)
        Assert.That(items.Select(Function(i) i.Text), [Is].EqualTo({"a", "b", "c"}))

        ' Choosing a different column resets the order to Ascending; column 8 sorts run counts 9,
        ' 10, 100 into b, a, c.
        sorter.Column = 8
        Assert.That(sorter.Order, [Is].EqualTo(SortOrder.Ascending))
        items.Sort(sorter)
        Assert.That(items.Select(Function(i) i.Text), [Is].EqualTo({"b", "a", "c"}))
    End Sub

End Class
