Imports MindFusion.UI.WinForms

''' <summary>
''' Drives Form1 as the program builds and shows it, through the panels that it hands to its
''' DockControl, and reads the selection of all four.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so every test starts from its own
    ''' freshly shown form, which Dispose then closes.
    ''' </summary>
    Private ReadOnly form As New Form1()
    Private ReadOnly items As IList(Of DockItem)
    Private ReadOnly structureList, employeeList As ListView
    Private ReadOnly tree As TreeView
    Private ReadOnly grid As DataGridView

    Public Sub New()
        form.Show()
        ' Single throws unless exactly one DockControl sits directly in the form's controls.
        items = form.Controls.OfType(Of DockControl)().Single().Items
        ' The indexes assume the program adds its panels in the order the start test checks; a
        ' different order makes these casts throw.
        structureList = CType(items(0).Content, ListView)
        tree = CType(items(1).Content, TreeView)
        employeeList = CType(items(2).Content, ListView)
        grid = CType(items(3).Content, DataGridView)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    ''' <summary>The names selected in the structure list, the tree, the employee list and the grid.</summary>
    Private Function Selection() As String
        ' An empty panel gives an empty field, so with nothing selected anywhere the result is " |
        ' |  | ".
        Return String.Join(" | ", Names(structureList), If(tree.SelectedNode Is Nothing, "", tree.SelectedNode.Text), Names(employeeList),
                           String.Join(", ", grid.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(row) row.Cells(0).Value)))
    End Function

    Private Shared Function Names(ByVal list As ListView) As String
        Return String.Join(", ", list.SelectedItems.Cast(Of ListViewItem)().Select(Function(item) item.Text))
    End Function

    Private Shared Function Everywhere(ByVal name As String) As String
        ' The value Selection returns when one name is selected in all four panels.
        Return String.Join(" | ", name, name, name, name)
    End Function

    Private Shared Sub SelectIn(ByVal list As ListView, ByVal name As String)
        ' First throws when no item has that text, so a misspelt name fails the test instead of
        ' selecting nothing.
        list.Items.Cast(Of ListViewItem)().First(Function(item) item.Text = name).Selected = True
    End Sub

    Private Sub ClickNode(ByVal name As String)
        ' Find matches the node's Name key, not its Text, and searches every level; indexing with
        ' 0 throws if no node has that key.
        Dim node As TreeNode = tree.Nodes.Find(name, True)(0)
        tree.SelectedNode = node
        ' Setting SelectedNode does not raise NodeMouseClick, so the protected raiser is called by
        ' reflection to run any handler as a single left click would.
        GetType(TreeView).GetMethod("OnNodeMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
            .Invoke(tree, {New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0)})
    End Sub

    Private Sub ClickRow(ByVal name As String)
        ' Rows are matched on the first cell's value.
        grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow)().First(Function(row) row.Cells(0).Value.Equals(name)).Cells(0)
    End Sub

    <Fact>
    Public Sub StartShowsFourPanelsAndEveryEmployeeInTheDetailsGrid()
        ' The header order fixes the indexes the constructor relies on.
        Assert.Equal({"Company Structure", "Staff Hierarchy", "Employee List", "Details List"}, items.Select(Function(item) item.Header))
        ' Each panel's content must reach the form through its dock pane.
        Assert.All(items, Sub(item) Assert.Same(form, item.Content.FindForm()))
        Assert.Equal(12, structureList.Items.Count)
        ' GetNodeCount(True) counts nodes at every depth, not just the roots.
        Assert.Equal(8, tree.GetNodeCount(True))
        Assert.Equal(8, employeeList.Items.Count)
        ' The comparison is ordered, so the grid must list names alphabetically.
        Assert.Equal({"Ben Lewis", "Carla Roberts", "Daniel Goldsmith", "David Edwards", "John Green", "John Williams", "Michael Levinski", "Sarah Walker"},
                     grid.Rows.Cast(Of DataGridViewRow)().Select(Function(row) row.Cells(0).Value))
        Assert.Equal(" |  |  | ", Selection())
    End Sub

    <Fact>
    Public Sub ChoosingInTheStructureListSelectsThatPersonEverywhere()
        SelectIn(structureList, "Sarah Walker")
        SelectIn(structureList, "John Williams")
        ' Only the second name may remain in each panel, so a new choice replaces the earlier one
        ' instead of adding to it.
        Assert.Equal(Everywhere("John Williams"), Selection())
    End Sub

    <Fact>
    Public Sub ClickingInTheTreeSelectsThatPersonEverywhere()
        ClickNode("Sarah Walker")
        ClickNode("John Williams")
        Assert.Equal(Everywhere("John Williams"), Selection())
    End Sub

    <Fact>
    Public Sub ChoosingInTheEmployeeListSelectsThatPersonEverywhere()
        SelectIn(employeeList, "Sarah Walker")
        SelectIn(employeeList, "John Williams")
        Assert.Equal(Everywhere("John Williams"), Selection())
    End Sub

    <Fact>
    Public Sub ChoosingAGridRowSelectsThatPersonEverywhere()
        ClickRow("Sarah Walker")
        ClickRow("John Williams")
        Assert.Equal(Everywhere("John Williams"), Selection())
    End Sub

    <Fact>
    Public Sub AHeadingChangesOnlyTheStructureList()
        SelectIn(employeeList, "Ben Lewis")
        SelectIn(structureList, "Managers")
        ' The structure list shows only the heading, while the other three keep the person chosen
        ' before.
        Assert.Equal("Managers | Ben Lewis | Ben Lewis | Ben Lewis", Selection())
    End Sub

    <Fact>
    Public Sub ADeselectionLeavesTheOtherPanelsAsTheyWere()
        SelectIn(employeeList, "Carla Roberts")
        ' Choosing in the employee list also selected her in the structure list, so index 0 exists
        ' here.
        structureList.SelectedItems(0).Selected = False
        Assert.Equal(" | Carla Roberts | Carla Roberts | Carla Roberts", Selection())
        employeeList.SelectedItems(0).Selected = False
        ' The employee list clears alone; the tree and grid keep her.
        Assert.Equal(" | Carla Roberts |  | Carla Roberts", Selection())
        grid.ClearSelection()
        Assert.Equal(" | Carla Roberts |  | ", Selection())
    End Sub
End Class
