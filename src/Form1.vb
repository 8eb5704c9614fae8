' Builds a staff browser from four docked panels: an organisation list with bold role headings, a
' reporting tree, a flat name list, and a grid bound to the employee collection. The constructor
' fills the data, styles the dock control, and asks GetContent for each panel's control.
' GetContent also stores each control in a field, wires its selection event, and flattens the tree
' into the nodes list. When the selection changes in any panel, the handler looks up the same name
' in the other three by exact text match and selects it there. The grid's handler is attached only
' in Form1_Load.
Imports MindFusion.UI.WinForms
Imports System.Windows.Forms
Imports System.Drawing

Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The four dock items end up holding the controls that GetContent returns. The control fields
    ''' below are the ones the selection handlers use to keep the panels in step.
    ''' </summary>
    Dim managementItem, hierarchyItem, listItem, detailsItem As DockItem
    Dim grid As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Backing data for the grid. It must be filled before GetContent("Details") binds to it.
    ''' </summary>
    Dim employees As List(Of Employee)
    Dim listView1 As ListView
    Dim listView2 As ListView
    Dim treeView1 As TreeView
    ''' <summary>
    ''' A pre-order flattening of treeView1, built by AddNodeAndChildNodesToList. getTreeViewIndex
    ''' returns positions in this list, not in any single Nodes collection.
    ''' </summary>
    Dim nodes As List(Of TreeNode)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

        employees = New List(Of Employee)
        ' Row order in the grid follows this Add order. It differs from the order of both list
        ' views, so the handlers match panels by name text and never by shared index.
        employees.Add(New Employee("Ben Lewis", "CEO", "2451 122 938", "Maryland street. 28A"))
        employees.Add(New Employee("Carla Roberts", "Engineer", "3420 445 601", "Sunville blvd. 12"))
        employees.Add(New Employee("Daniel Goldsmith", "Cleaner", "2210 553 219", "East Road Farm"))
        employees.Add(New Employee("David Edwards", "Engineer", "2014 660 717", "High Street 14"))
        employees.Add(New Employee("John Green", "Engineer", "2554 667 120", "Northwood Road 155"))
        employees.Add(New Employee("John Williams", "Manager", "3312 567 881", "Oak Shades str. 55"))
        employees.Add(New Employee("Michael Levinski", "Manager", "8812 334 556", "Summer str. 45"))
        employees.Add(New Employee("Sarah Walker", "Engineer", "3371 778 919", "East Coast Roadway 17B"))

        ' DockControl1 is created in InitializeComponent, so this styling has to come after that
        ' call.
        DockControl1.BorderColor = Color.Orange
        DockControl1.ButtonForeColor = Color.Orange

        DockControl1.ComplexTabStartColor = Color.Orange
        DockControl1.ComplexTabEndColor = Color.OldLace

        DockControl1.ContentStartColor = Color.Orange
        DockControl1.ContentEndColor = Color.OldLace

        DockControl1.HeaderStartColor = Color.Orange
        DockControl1.HeaderEndColor = Color.OldLace

        DockControl1.HoverStartColor = Color.Green
        DockControl1.HoverEndColor = Color.OldLace

        ' A four-entry colour array for the dock handler.
        DockControl1.DockHandlerColors = New Color() {Color.Green, Color.LightGreen, Color.LightGreen, Color.Green}

        DockControl1.TabDocumentStartColor = Color.LightGray

        ' Each item's DockStyle sets its initial placement. The Id and Header are plain strings,
        ' and the Id matches the key passed to GetContent.
        managementItem = New DockItem()
        managementItem.Header = "Company Structure"
        managementItem.Id = "Structure"
        managementItem.DockStyle = DockStyle.Left
        managementItem.Content = GetContent("Structure")

        hierarchyItem = New DockItem()
        hierarchyItem.Header = "Staff Hierarchy"
        hierarchyItem.Id = "Hierarchy"
        hierarchyItem.DockStyle = DockStyle.Fill
        hierarchyItem.Content = GetContent("Hierarchy")

        listItem = New DockItem()
        listItem.Header = "Employee List"
        listItem.Id = "List"
        listItem.DockStyle = DockStyle.Right
        ' A relative path like this one resolves against the process working directory.
        ' Image.FromFile throws if the file is not there, which would abort construction of the
        ' form.
        listItem.Icon = Image.FromFile("../../list.png")
        listItem.Content = GetContent("List")

        detailsItem = New DockItem()
        detailsItem.Header = "Details List"
        detailsItem.Id = "Details"
        detailsItem.DockStyle = DockStyle.Bottom
        detailsItem.Content = GetContent("Details")

        ' Items are added after all contents exist. By then every handler's field, including grid,
        ' has already been assigned.
        DockControl1.Items.Add(managementItem)
        DockControl1.Items.Add(hierarchyItem)
        DockControl1.Items.Add(listItem)
        DockControl1.Items.Add(detailsItem)
    End Sub

    ''' <summary>
    ''' Returns a new control for one of four keys and keeps a reference in the matching field. Each
    ''' If is independent, and an unknown key returns Nothing. Each call for a given key replaces
    ''' that field, so calling it twice for the same key would separate the field from the control
    ''' already docked.
    ''' </summary>
    Private Function GetContent(ByVal contentType As String) As Control
        Dim content As Control = Nothing

        ' Hierarchy Tree
        If contentType = "Hierarchy" Then
            ' Index 0 and index 1 of this list are the two icons chosen by the imageIndex
            ' arguments below.
            Dim manWomanImageList As New ImageList()
            manWomanImageList.Images.Add(Image.FromFile("../../man.jpg"))
            manWomanImageList.Images.Add(Image.FromFile("../../woman.jpg"))

            ' Reset here so that the flattening loop below fills it from this tree only.
            nodes = New List(Of TreeNode)()

            treeView1 = New TreeView()
            treeView1.HideSelection = False
            ' BeginUpdate/EndUpdate suppress redrawing while the nodes are built.
            treeView1.BeginUpdate()
            treeView1.BackColor = Color.FromArgb(224, 224, 255)
            treeView1.ImageList = manWomanImageList

            ' Nodes.Add(key, text, imageIndex, selectedImageIndex) gives one root with three
            ' children, and the second and third children each have two children.
            ' Nodes(0).Nodes(1) addresses the second child by position, so inserting a node
            ' earlier shifts these references.
            treeView1.Nodes.Add("Michael Levinski", "Michael Levinski", 0, 0)
            treeView1.Nodes(0).ImageIndex = 0
            treeView1.Nodes(0).SelectedImageIndex = 0
            treeView1.Nodes(0).Nodes.Add("Carla Roberts", "Carla Roberts", 1, 1)
            treeView1.Nodes(0).Nodes.Add("Daniel Goldsmith", "Daniel Goldsmith", 0, 0)
            treeView1.Nodes(0).Nodes(1).ImageIndex = 0
            treeView1.Nodes(0).Nodes(1).SelectedImageIndex = 0
            treeView1.Nodes(0).Nodes(1).Nodes.Add("Sarah Walker", "Sarah Walker", 1, 1)
            treeView1.Nodes(0).Nodes(1).Nodes.Add("Ben Lewis", "Ben Lewis", 0, 0)
            treeView1.Nodes(0).Nodes.Add("John Williams", "John Williams", 0, 0)
            treeView1.Nodes(0).Nodes(2).ImageIndex = 0
            treeView1.Nodes(0).Nodes(2).SelectedImageIndex = 0
            treeView1.Nodes(0).Nodes(2).Nodes.Add("John Green", "John Green", 0, 0)
            treeView1.Nodes(0).Nodes(2).Nodes.Add("David Edwards", "David Edwards", 0, 0)
            ' Expanding every node shows all names, so a node selected from another panel is
            ' visible.
            treeView1.ExpandAll()
            treeView1.EndUpdate()

            AddHandler treeView1.NodeMouseClick, New TreeNodeMouseClickEventHandler(AddressOf treeView1_NodeMouseClick)

            content = treeView1

            ' Flattens root-first: root at 0, first child at 1, second child at 2 and its children
            ' at 3 and 4, third child at 5 and its children at 6 and 7.
            For Each node As TreeNode In treeView1.Nodes
                AddNodeAndChildNodesToList(node)
            Next
        End If

        ' Structure List
        If contentType = "Structure" Then
            listView1 = New ListView()
            listView1.HideSelection = False
            listView1.MultiSelect = False
            listView1.View = View.List

            ' The second argument indexes into the six-image lists built below, in the order they
            ' are added (0 to 5). Role headings use 0 to 3, and names use 4 or 5.
            Dim ceo As ListViewItem = New ListViewItem("CEO", 0)
            ceo.Font = New Font("Times New Roman", 10, FontStyle.Bold)

            Dim michaelLevinski As ListViewItem = New ListViewItem("Michael Levinski", 4)

            Dim managers As ListViewItem = New ListViewItem("Managers", 1)
            managers.Font = New Font("Times New Roman", 10, FontStyle.Bold)

            Dim daniel As ListViewItem = New ListViewItem("Daniel Goldsmith", 4)
            Dim johnWilliams As ListViewItem = New ListViewItem("John Williams", 4)

            Dim engineers As ListViewItem = New ListViewItem("Engineers", 2)
            engineers.Font = New Font("Times New Roman", 10, FontStyle.Bold)

            Dim sarah As ListViewItem = New ListViewItem("Sarah Walker", 5)
            Dim david As ListViewItem = New ListViewItem("David Edwards", 4)
            Dim johnGreen As ListViewItem = New ListViewItem("John Green", 4)

            Dim benLewis As ListViewItem = New ListViewItem("Ben Lewis", 4)

            Dim secretary As ListViewItem = New ListViewItem("Secretary", 3)
            secretary.Font = New Font("Times New Roman", 10, FontStyle.Bold)

            Dim carla As ListViewItem = New ListViewItem("Carla Roberts", 5)

            ' Headings are ordinary items in this list. Selecting one finds no matching name in
            ' the other panels, so the handler changes nothing there.
            listView1.Items.AddRange(New ListViewItem() {ceo, michaelLevinski, _
                managers, _
                daniel, _
                johnWilliams, _
                engineers, _
                sarah, _
                david, _
                johnGreen, _
                benLewis, _
                secretary, _
                carla})


            ' Two separate lists with the same images, one for each view size the ListView can
            ' use.
            Dim smallImageList As ImageList = New ImageList()
            Dim largeImageList As ImageList = New ImageList()

            smallImageList.Images.Add(Image.FromFile("../../ceo.jpg"))
            smallImageList.Images.Add(Image.FromFile("../../manager.jpg"))
            smallImageList.Images.Add(Image.FromFile("../../engineer.jpg"))
            smallImageList.Images.Add(Image.FromFile("../../secretary.jpg"))
            smallImageList.Images.Add(Image.FromFile("../../male.jpg"))
            smallImageList.Images.Add(Image.FromFile("../../female.jpg"))

            largeImageList.Images.Add(Image.FromFile("../../ceo.jpg"))
            largeImageList.Images.Add(Image.FromFile("../../manager.jpg"))
            largeImageList.Images.Add(Image.FromFile("../../engineer.jpg"))
            largeImageList.Images.Add(Image.FromFile("../../secretary.jpg"))
            largeImageList.Images.Add(Image.FromFile("../../male.jpg"))
            largeImageList.Images.Add(Image.FromFile("../../female.jpg"))

            listView1.LargeImageList = largeImageList
            listView1.SmallImageList = smallImageList

            ' MultiSelect is False, so listView1_SelectedIndexChanged only reads the first
            ' selected index.
            AddHandler listView1.SelectedIndexChanged, New EventHandler(AddressOf listView1_SelectedIndexChanged)

            content = listView1
        End If

        ' List of employees
        If contentType = "List" Then
            listView2 = New ListView()
            listView2.HideSelection = False
            listView2.MultiSelect = False
            listView2.View = View.List

            ' Index 0 or 1 picks one of the two icons loaded below.
            Dim ben As ListViewItem = New ListViewItem("Ben Lewis", 0)
            Dim carla As ListViewItem = New ListViewItem("Carla Roberts", 1)
            Dim daniel As ListViewItem = New ListViewItem("Daniel Goldsmith", 0)
            Dim david As ListViewItem = New ListViewItem("David Edwards", 0)
            Dim john As ListViewItem = New ListViewItem("John Green", 0)
            Dim johnWilliams As ListViewItem = New ListViewItem("John Williams", 0)
            Dim michaelLevinski As ListViewItem = New ListViewItem("Michael Levinski", 0)
            Dim sarah As ListViewItem = New ListViewItem("Sarah Walker", 1)
            ' Display order differs from the employees list, so grid and list positions do not
            ' line up.
            listView2.Items.AddRange(New ListViewItem() {michaelLevinski, _
                daniel, _
                johnWilliams, _
                sarah, _
                david, _
                john, _
                ben, carla})


            Dim smallImageList As ImageList = New ImageList()
            Dim largeImageList As ImageList = New ImageList()

            smallImageList.Images.Add(Image.FromFile("../../man.png"))
            smallImageList.Images.Add(Image.FromFile("../../woman.png"))

            largeImageList.Images.Add(Image.FromFile("../../man.png"))
            largeImageList.Images.Add(Image.FromFile("../../woman.png"))
            listView2.LargeImageList = largeImageList
            listView2.SmallImageList = smallImageList

            AddHandler listView2.SelectedIndexChanged, New EventHandler(AddressOf listView2_SelectedIndexChanged)

            content = listView2
        End If

        If contentType = "Details" Then
            ' Binding to a List(Of Employee) generates one column per public property of Employee.
            ' The handlers treat Cells(0) as the name column.
            grid = New DataGridView()

            ' Stretch the grid to occupy the entire client area of the tab item.
            grid.Dock = DockStyle.Fill
            grid.MultiSelect = False
            grid.DataSource = employees

            ' Turning off some unused features.
            grid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing

            ' Stretch the columns to occupy the entire width of the tab item.
            grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

            ' Make possible to select entire rows.
            grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect

            content = grid
        End If

        Return content
    End Function

    ''' <summary>
    ''' Runs on every grid selection change, including the clear done by ClearSelection. In that
    ''' case no row is selected, the name is "", nothing matches, and nothing else changes.
    ''' </summary>
    Private Sub grid_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        'we only supports single selection
        Dim selectedEmployee As String = ""

        ' SelectedRows only holds rows selected whole. FullRowSelect makes clicks produce those.
        If grid.SelectedRows.Count > 0 Then
            selectedEmployee = grid.SelectedRows(0).Cells(0).Value.ToString()
        End If

        ' Skips the update when the tree already shows this name. Setting list items below raises
        ' their SelectedIndexChanged handlers, and those run the same check. Because the tree is
        ' updated first, those nested calls stop here and do not loop back.
        If treeView1.SelectedNode Is Nothing OrElse Not treeView1.SelectedNode.Text.Equals(selectedEmployee) Then
            Dim index As Integer = getTreeViewIndex(selectedEmployee)
            If index > -1 Then
                ' Setting SelectedNode from code does not raise NodeMouseClick, so this does not
                ' call treeView1_NodeMouseClick.
                treeView1.SelectedNode = nodes(index)
            End If

            index = getListView2Index(selectedEmployee)
            If index > -1 Then
                listView2.Items(index).Selected = True
                listView2.Items(index).Focused = True
            End If

            index = getListView1Index(selectedEmployee)
            If index > -1 Then
                listView1.Items(index).Selected = True
                listView1.Items(index).Focused = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors a listView1 selection into the tree, listView2 and the grid, using the same
    ''' tree-first guard as grid_SelectionChanged.
    ''' </summary>
    Private Sub listView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The event also fires when an item is deselected. With nothing selected, the handler does
        ' nothing.
        If listView1.SelectedIndices.Count > 0 Then
            Dim index As Integer = listView1.SelectedIndices(0)
            Dim selectedEmployee As String = listView1.Items(index).Text

            If treeView1.SelectedNode Is Nothing OrElse Not treeView1.SelectedNode.Text.Equals(selectedEmployee) Then
                Dim i As Integer = getTreeViewIndex(selectedEmployee)
                If i > -1 Then
                    treeView1.SelectedNode = nodes(i)
                End If

                i = getListView2Index(selectedEmployee)
                If i > -1 Then
                    listView2.Items(i).Selected = True
                    listView2.Items(i).Focused = True
                End If

                ' ClearSelection fires grid_SelectionChanged with no selected row, which is a
                ' no-op. Selecting the row then fires it again with this name, and the tree
                ' already matches, so the guard stops it.
                i = getGridIndex(selectedEmployee)
                If i > -1 Then
                    grid.ClearSelection()
                    grid.Rows(i).Selected = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as listView1_SelectedIndexChanged with the roles of the two list views swapped.
    ''' </summary>
    Private Sub listView2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If listView2.SelectedIndices.Count > 0 Then
            Dim index As Integer = listView2.SelectedIndices(0)
            Dim selectedEmployee As String = listView2.Items(index).Text

            If treeView1.SelectedNode Is Nothing OrElse Not treeView1.SelectedNode.Text.Equals(selectedEmployee) Then
                Dim i As Integer = getTreeViewIndex(selectedEmployee)
                If i > -1 Then
                    treeView1.SelectedNode = nodes(i)
                End If

                i = getListView1Index(selectedEmployee)
                If i > -1 Then
                    listView1.Items(i).Selected = True
                    listView1.Items(i).Focused = True
                End If

                i = getGridIndex(selectedEmployee)
                If i > -1 Then
                    grid.ClearSelection()
                    grid.Rows(i).Selected = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only on mouse clicks on a node. It has no tree-name guard, so the nested list and grid
    ''' events check the tree's SelectedNode at the time they fire.
    ''' </summary>
    Public Sub treeView1_NodeMouseClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs)
        Dim index As Integer = getListView1Index(e.Node.Text)
        If index > -1 Then
            listView1.Items(index).Selected = True
            listView1.Items(index).Focused = True
        End If

        index = getListView2Index(e.Node.Text)
        If index > -1 Then
            listView2.Items(index).Selected = True
            listView2.Items(index).Focused = True
        End If

        index = getGridIndex(e.Node.Text)
        If index > -1 Then
            grid.ClearSelection()
            grid.Rows(index).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Linear search over the flattened nodes. It returns the first node whose Text matches exactly
    ''' (ordinal, case-sensitive) or -1. With duplicate names, the earliest in pre-order wins.
    ''' </summary>
    Private Function getTreeViewIndex(ByVal treeViewItemText As String) As Integer
        Dim index As Integer = -1

        For Each node As TreeNode In nodes
            index = index + 1

            If node.Text.Equals(treeViewItemText) Then
                Return index
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Returns the position of the first item with exactly this text, or -1. Headings are matched
    ''' like any other item.
    ''' </summary>
    Private Function getListView1Index(ByVal listViewItemText As String) As Integer
        Dim index As Integer = -1

        For Each listItem As ListViewItem In listView1.Items
            index = index + 1

            If listItem.Text.Equals(listViewItemText) Then
                Return index
            End If
        Next

        Return -1
    End Function

    Private Function getListView2Index(ByVal listViewItemText As String) As Integer
        Dim index As Integer = -1

        For Each listItem As ListViewItem In listView2.Items
            index = index + 1

            If listItem.Text.Equals(listViewItemText) Then
                Return index
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Compares the first cell of each bound row with the name and returns that row's index.
    ''' Because the value is read through ToString, a row whose first cell is empty would throw
    ''' here.
    ''' </summary>
    Private Function getGridIndex(ByVal gridText As String) As Integer
        For Each gridRow As DataGridViewRow In grid.Rows
            If gridRow.Cells(0).Value.ToString().Equals(gridText) Then
                Return gridRow.Cells(0).RowIndex
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Returns the ToString of the first selected cell object, or "" when nothing is selected.
    ''' </summary>
    Private Function getGridText() As String
        If grid.SelectedCells.Count > 0 Then
            Return grid.SelectedCells(0).ToString()
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Depth-first, parent before children, which gives the order documented where it is called.
    ''' </summary>
    Sub AddNodeAndChildNodesToList(ByVal node As TreeNode)
        nodes.Add(node)

        For Each childNode As TreeNode In node.Nodes
            AddNodeAndChildNodesToList(childNode)
        Next childNode
    End Sub

    ''' <summary>
    ''' By Load, GetContent("Details") has already assigned grid in the constructor.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clears the default first-row selection before the handler is attached, so start-up does
        ' not push a selection into the other panels.
        grid.ClearSelection()

        ' Attached here rather than in GetContent, so that binding-time selection changes do not
        ' reach grid_SelectionChanged.
        AddHandler grid.SelectionChanged, New EventHandler(AddressOf grid_SelectionChanged)
    End Sub
End Class
