Imports System.Data
Imports System.Web.UI.WebControls
Imports SYVITIX.ASPXpand
Imports Xunit

''' <summary>XLib calls that no page makes, on controls and data.</summary>
Public Class XLibTests
    <Fact>
    Public Sub SortComboBoxAndListBoxKeepTheValuesInBothOrders()
        Dim oCmb As New DropDownList
        Dim oLst As New ListBox
        For Each sItem As String In {"TX", "AR", "NY"}
            oCmb.Items.Add(New ListItem(sItem, "v" & sItem))
            oLst.Items.Add(New ListItem(sItem, "v" & sItem))
        Next
        XLib.SortComboBox(oCmb)
        Assert.Equal({"AR", "NY", "TX"}, oCmb.Items.Cast(Of ListItem).Select(Function(o) o.Text))
        Assert.Equal("vAR", oCmb.Items(0).Value)
        XLib.SortComboBox(oCmb, True)
        Assert.Equal({"vTX", "vNY", "vAR"}, oCmb.Items.Cast(Of ListItem).Select(Function(o) o.Value))
        XLib.SortListBox(oLst)
        Assert.Equal({"vAR", "vNY", "vTX"}, oLst.Items.Cast(Of ListItem).Select(Function(o) o.Value))
        XLib.SortListBox(oLst, True)
        Assert.Equal({"TX", "NY", "AR"}, oLst.Items.Cast(Of ListItem).Select(Function(o) o.Text))
    End Sub

    <Fact>
    Public Sub DataViewToDataSetTakesOnlyTheViewsRows()
        Dim dtbCities As New DataTable("Cities")
        dtbCities.Columns.Add("Name", GetType(String))
        dtbCities.Columns.Add("State", GetType(String))
        dtbCities.Rows.Add("Austin", "TX")
        dtbCities.Rows.Add("Albany", "NY")
        dtbCities.Rows.Add("Dallas", "TX")
        Dim dvTexas As New DataView(dtbCities, "State = 'TX'", "Name DESC", DataViewRowState.CurrentRows)

        Dim dtbResult As DataTable = XLib.DataViewToDataSet(dvTexas).Tables(0)
        Assert.Equal(2, dtbResult.Rows.Count)
        Assert.Equal("Dallas", dtbResult.Rows(0)("Name"))
        Assert.Equal("Austin", dtbResult.Rows(1)("Name"))
        Assert.Equal(3, dtbCities.Rows.Count)
    End Sub

    <Fact>
    Public Sub RtnNumOnlyKeepsOnlyTheDigits()
        Assert.Equal("2321", XLib.RtnNumOnly(" 232px; -1"))
        Assert.Null(XLib.RtnNumOnly("px"))
    End Sub
End Class
