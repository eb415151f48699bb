' Extends the WinForms TreeView so that its nodes can be built from a two-dimensional string table
' and reordered by dragging, as in Explorer. setNode stores the table in masDateTmp and starts
' from the rows whose parent code is "-1", and creNode recurses down by matching each row's parent
' code to another row's node code. A left-button press records the node under the cursor, moving
' beyond the system drag size starts a drag that carries that node, and a drop inserts it in front
' of the node under the cursor. The nested TreeNodeEx keeps a key/value entry and four image
' indexes, and the tree's expand and collapse overrides tell each TreeNodeEx to switch its images.
Option Strict On
Option Explicit On
Imports System.Windows.Forms
Imports System.Drawing
Public Class caldeza
    Inherits TreeView

    Private m_Node As TreeNode


    Public Sub New()
        MyBase.New()

        Me.InitializeComponent()

    End Sub
    ''' <summary>
    ''' Column positions in the first dimension of the table passed to setNode, so ノードコード is 0 and
    ''' 親ノードのコード is 3; the second dimension is the row.
    ''' </summary>
    Public Enum e_masDateCol
        ノードコード
        表示値
        データ値
        親ノードのコード
    End Enum

#Region "エクスプローラ風のドラッグドロップ処理"
    ''' <summary>
    ''' ドラッグドロップ処理用
    ''' </summary>
    ''' <remarks></remarks>
    Private mouseDownPoint As Point
    ''' <summary>
    ''' Node under the cursor at the last left-button press, or Nothing when the press missed every
    ''' node or the button has been released.
    ''' </summary>
    Private dragDropNode As TreeNode

    ''' <summary>
    ''' Wrapping the node in this private structure makes its type the drag data format, so
    ''' OnDragEnter and OnDragDrop accept only drags that this class starts.
    ''' </summary>
    Private Structure DragDropNodeData
        Private m_Node As TreeNode

        Public Sub New(ByVal node As TreeNode)
            m_Node = node
        End Sub

        Public ReadOnly Property Node() As TreeNode
            Get
                Return m_Node
            End Get
        End Property
    End Structure
    ''' <summary>
    ''' マウスのボタンが押されたときに発生するイベント処理
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Only a left-button press arms a drag; other buttons leave the previous point and node
        ' unchanged.
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            Me.mouseDownPoint = New Point(e.X, e.Y)
            Me.dragDropNode = Me.GetNodeAt(e.X, e.Y)
        End If
        MyBase.OnMouseDown(e)

    End Sub
    ''' <summary>
    ''' マウスのボタンが離されたときに発生するイベント処理
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Clearing both fields on release means a later move with the left button down can start a
        ' drag only after a new press on a node.
        Me.mouseDownPoint = Point.Empty
        Me.dragDropNode = Nothing
        MyBase.OnMouseUp(e)

    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            ' Rectangle of the system drag size centred on the current cursor; the drag starts
            ' only once the press point falls outside it, so small jitters while clicking do not
            ' move a node.
            Dim dragDropRect As New Rectangle( _
                    e.X - (SystemInformation.DragSize.Width \ 2), _
                    e.Y - (SystemInformation.DragSize.Height \ 2), _
                    SystemInformation.DragSize.Width, _
                    SystemInformation.DragSize.Height)

            If Not dragDropRect.Contains(Me.mouseDownPoint) Then
                Dim ddndata As DragDropNodeData
                ' A press on empty space leaves dragDropNode as Nothing, and no drag starts.
                If Me.dragDropNode IsNot Nothing Then
                    ddndata = New DragDropNodeData(Me.dragDropNode)
                    Me.DoDragDrop(ddndata, DragDropEffects.Move)
                End If
            End If
        End If

        MyBase.OnMouseMove(e)

    End Sub
    ''' <summary>
    ''' ドラッグでノードを移動できるようにする
    ''' </summary>
    ''' <param name="drgevent"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnDragEnter(ByVal drgevent As System.Windows.Forms.DragEventArgs)

        ' Shows the move cursor only for data carried in a DragDropNodeData; anything else is
        ' refused.
        If drgevent.Data.GetDataPresent(GetType(DragDropNodeData)) Then
            drgevent.Effect = DragDropEffects.Move
        Else
            drgevent.Effect = DragDropEffects.None
        End If
        MyBase.OnDragEnter(drgevent)

    End Sub
    ''' <summary>
    ''' ドロップ時にマウスをあてているノードの前にドラッグしてきたものを移動する
    ''' </summary>
    ''' <param name="drgevent"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)

        If drgevent.Data.GetDataPresent(GetType(DragDropNodeData)) Then

            Dim dropPoint As New Point(drgevent.X, drgevent.Y)
            ' The drag event reports screen coordinates, so they are converted to client
            ' coordinates before hit-testing.
            Dim targetNode As TreeNode = Me.GetNodeAt(Me.PointToClient(dropPoint))

            ' nothingの場合にエラー対処
            If targetNode Is Nothing Then
                ' A drop on empty space changes nothing but still lets the base class raise its
                ' DragDrop event.
                MyBase.OnDragDrop(drgevent)
                Exit Sub
            End If



            Dim ddndata As DragDropNodeData
            Dim targetCollection As TreeNodeCollection
            Dim targetIndex As Integer

            ddndata = _
                CType(drgevent.Data.GetData(GetType(DragDropNodeData)), _
                DragDropNodeData)

            ' The dragged node goes among the target's siblings: the tree's own root collection
            ' when the target is a root node.
            If targetNode.Parent Is Nothing Then
                targetCollection = Nodes
            Else
                targetCollection = targetNode.Parent.Nodes
            End If
            ' A node dropped on itself or on one of its descendants stays where it is.
            Dim ancestor As TreeNode = targetNode
            ' Walks up from the target; reaching the dragged node means the target is that node or
            ' one of its descendants, and moving it there would put a node inside its own subtree.
            Do Until ancestor Is Nothing OrElse ancestor Is ddndata.Node
                ancestor = ancestor.Parent
            Loop
            If ancestor Is Nothing Then
                ddndata.Node.Remove()
                ' Taken after the removal, so that a node moved down lands in front of the target.
                targetIndex = targetCollection.IndexOf(targetNode)
                targetCollection.Insert(targetIndex, ddndata.Node)
            End If
            ' The dragged node is selected even when the ancestor check left it in place.
            SelectedNode = ddndata.Node
        End If

        MyBase.OnDragDrop(drgevent)

    End Sub
#End Region

    ''' <summary>
    ''' Each column of masDate is a row: node code, display text, data value and parent node code.
    ''' When imgIndex is given, it must hold at least four entries, as indexes 0 to 3 are read for
    ''' each node.
    ''' </summary>
    Public Sub setNode(ByVal masDate(,) As String, Optional ByVal imgIndex As Integer() = Nothing)


        ' Kept so that creNode, which receives only a node code, can scan the same table.
        Me.masDateTmp = masDate
        Me.Nodes.Clear()
        Dim wkCnt As Integer = 0
        For wkCnt = 0 To masDate.GetUpperBound(1)
            ' Every row is scanned for each root, so building the tree takes time proportional to
            ' the square of the row count.
            If masDate(CInt(e_masDateCol.親ノードのコード), wkCnt) <> "-1" Then Continue For ' 親ノードコードが-1以外は読み飛ばす
            Dim node As New TreeNodeEx
            node.Text = masDate(CInt(e_masDateCol.表示値), wkCnt)
            ' The data-value column, not the node code, becomes the node's key; the node code is
            ' used only to find the children.
            node.NodeKey = masDate(CInt(e_masDateCol.データ値), wkCnt)
            ' imgIndex = Nothing：この場合画像を利用しない
            '画像パターンを選択することができる
            '値の4つ:インデックス[0]：ノーマル状態の画像
            '( [1])：選択時の画像
            '( [2])：展開時の通常画像
            '( [3])：展開時の選択時の画像
            If Not IsNothing(imgIndex) Then
                node.ImageIndex = imgIndex(0)
                node.SelectedImageIndex = imgIndex(1)
                node.ExpandedImageIndex = imgIndex(2)
                node.ExpandedSelectedImageIndex = imgIndex(3)
            End If
            ' The whole subtree is built before the root is added to the tree.
            Call creNode(node, masDate(CInt(e_masDateCol.ノードコード), wkCnt), imgIndex)
            Me.Nodes.Add(node)


        Next
    End Sub

    ''' <summary>
    ''' Adds under patentNode a new node for every row whose parent code equals nodeCode, in table
    ''' order, and recurses with each row's own code. The codes must form a tree, since a row that
    ''' names itself or a descendant as its parent makes the recursion endless; when two rows share
    ''' a code, each of them receives its own copy of the shared children.
    ''' </summary>
    Protected Sub creNode(ByVal patentNode As TreeNodeEx, ByVal nodeCode As String, Optional ByVal imgIndex As Integer() = Nothing)
        Dim wkCnt As Integer = 0
        For wkCnt = 0 To masDateTmp.GetUpperBound(1)
            If masDateTmp(CInt(e_masDateCol.親ノードのコード), wkCnt) <> nodeCode Then Continue For
            Dim node As New TreeNodeEx
            node.Text = masDateTmp(CInt(e_masDateCol.表示値), wkCnt)
            node.NodeKey = masDateTmp(CInt(e_masDateCol.データ値), wkCnt)
            ' imgIndex = Nothing：この場合画像を利用しない
            '画像パターンを選択することができる
            '値の4つ:インデックス[0]：ノーマル状態の画像
            '( [1])：選択時の画像
            '( [2])：展開時の通常画像
            '( [3])：展開時の選択時の画像
            If Not IsNothing(imgIndex) Then
                node.ImageIndex = imgIndex(0)
                node.SelectedImageIndex = imgIndex(1)
                node.ExpandedImageIndex = imgIndex(2)
                node.ExpandedSelectedImageIndex = imgIndex(3)
            End If
            Call creNode(node, masDateTmp(CInt(e_masDateCol.ノードコード), wkCnt), imgIndex)

            ' Children are attached to their parent only after their own subtrees are complete.
            patentNode.Nodes.Add(node)
        Next

    End Sub
    Protected masDateTmp(,) As String

    Public Function GetAllNodes() As Collections.ArrayList

        Return GetAllNode(Me.Nodes)

    End Function

    ''' <summary>
    ''' Returns the nodes depth first, each node before its children: roots R1 (children C1, C2) and
    ''' R2 give R1, C1, C2, R2. Every node in the collection must be a TreeNodeEx, because the loop
    ''' variable is typed that way and any other node fails the cast.
    ''' </summary>
    Protected Function GetAllNode(ByVal Nodes As TreeNodeCollection) As Collections.ArrayList

        Dim allNode As New Collections.ArrayList
        Dim node As TreeNodeEx
        For Each node In Nodes
            allNode.Add(node)
            If node.GetNodeCount(False) > 0 Then
                allNode.AddRange(GetAllNode(node.Nodes))
            End If
        Next
        Return allNode

    End Function

    ' -------------------------------------------------------------------------
    ' ****************************************************************
    ' * タイトル：ノードに対する機能拡張クラス。
    ' * 機能説明：特にキー値と、展開/縮小の情報を自動管理するための処理を記述する。
    ' ****************************************************************
    ' TreeNodeから拡張して作成
    Public Class TreeNodeEx
        Inherits TreeNode
        Implements IDictionaryEnumerator


        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Read NodeKey only after setting it, as the entry's key starts as Nothing and ToString is
        ''' called on it.
        ''' </summary>
        Public Property NodeKey() As String
            Get
                Return nodeEntry.Key.ToString
            End Get
            Set(ByVal Value As String)
                nodeEntry.Key = Value
            End Set
        End Property
        Public Property NodeValue() As Object
            Get
                Return nodeEntry.Value
            End Get
            Set(ByVal Value As Object)
                nodeEntry.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Holds this node's own key and value; Entry, Key and Value return it, whatever child the
        ''' enumerator is on.
        ''' </summary>
        Private nodeEntry As DictionaryEntry

        Public Overridable ReadOnly Property Entry() As System.Collections.DictionaryEntry Implements System.Collections.IDictionaryEnumerator.Entry
            Get
                Return nodeEntry
            End Get
        End Property

        Private enumerator As System.Collections.IEnumerator
        Public Overridable Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            ' The enumerator over the child nodes is created on the first MoveNext, so Current has
            ' nothing to return before MoveNext has been called.
            If enumerator Is Nothing Then enumerator = Me.Nodes.GetEnumerator
            MoveNext = enumerator.MoveNext()

        End Function
        Public Overridable ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            Get
                Return enumerator.Current
            End Get
        End Property

        Public Overridable ReadOnly Property Key() As Object Implements System.Collections.IDictionaryEnumerator.Key
            Get
                Return nodeEntry.Key
            End Get
        End Property
        Public Overridable ReadOnly Property Value() As Object Implements System.Collections.IDictionaryEnumerator.Value
            Get
                Return nodeEntry.Value
            End Get
        End Property

        Public Overridable Sub Reset() Implements System.Collections.IEnumerator.Reset
            enumerator = Me.Nodes.GetEnumerator

        End Sub
#Region " イメージ連動処理（イメージのパターンを4つも持っていれば） "
        ''' <summary>
        ''' These four fields keep the requested indexes, while the base TreeNode indexes hold
        ''' whichever pair SetImageIndex chose for the current state.
        ''' </summary>
        Private m_ImageIndex As Integer
        Private m_SelectedImageIndex As Integer
        Private m_ExpandedImageIndex As Integer
        Private m_ExpandedSelectedImageIndex As Integer

        ''' <summary>
        ''' ノードでの通常時の画像を表すインデックス
        ''' </summary>
        Public Overridable Property ImageIndex() As Integer
            Get
                Return m_ImageIndex
            End Get
            Set(ByVal value As Integer)
                ' The displayed images are recalculated only when the stored value actually
                ' changes.
                If m_ImageIndex <> value Then
                    m_ImageIndex = value
                    Me.SetImageIndex()
                End If
            End Set
        End Property
        ''' <summary>
        ''' ノードの選択時の画像を表すインデックス
        ''' </summary>
        Public Overridable Property SelectedImageIndex() As Integer
            Get
                Return m_SelectedImageIndex
            End Get
            Set(ByVal value As Integer)
                If m_SelectedImageIndex <> value Then
                    m_SelectedImageIndex = value
                    Me.SetImageIndex()
                End If
            End Set
        End Property

        ''' <summary>
        ''' ノードの展開時、非選択時の画像を表すインデックス
        ''' </summary>
        Public Overridable Property ExpandedImageIndex() As Integer
            Get
                Return m_ExpandedImageIndex
            End Get
            Set(ByVal value As Integer)
                If m_ExpandedImageIndex <> value Then
                    m_ExpandedImageIndex = value
                    Me.SetImageIndex()
                End If
            End Set
        End Property
        ''' <summary>
        ''' ノードの展開、選択時の画像を表すインデックス
        ''' </summary>
        Public Overridable Property ExpandedSelectedImageIndex() As Integer
            Get
                Return m_ExpandedSelectedImageIndex
            End Get
            Set(ByVal value As Integer)
                If m_ExpandedSelectedImageIndex <> value Then
                    m_ExpandedSelectedImageIndex = value
                    Me.SetImageIndex()
                End If
            End Set
        End Property
        ''' <summary>現在のノードのイメージ状態に合わせて、イメージのインデックスを切り替えます。</summary>
        Private Sub SetImageIndex()
            ' An expanded node shows the expanded pair and a collapsed node the normal pair, in
            ' each case one image for unselected and one for selected.
            If Me.IsExpanded Then
                MyBase.ImageIndex = m_ExpandedImageIndex
                MyBase.SelectedImageIndex = m_ExpandedSelectedImageIndex
            Else
                MyBase.ImageIndex = Me.m_ImageIndex
                MyBase.SelectedImageIndex = Me.m_SelectedImageIndex
            End If
        End Sub

#End Region

#Region " ノードイベントの追加（親ツリー側に発生させる） "
        Public Event Expanded As EventHandler
        ''' <summary>
        ''' Called by the tree's OnAfterExpand override; Protected Friend lets the containing
        ''' caldeza call it. The images are switched before the event is raised, so handlers already
        ''' see the expanded images.
        ''' </summary>
        Protected Friend Overridable Sub OnExpanded(ByVal e As EventArgs)
            Me.SetImageIndex()

            RaiseEvent Expanded(Me, e)
        End Sub
        Public Event Collapsed As EventHandler

        ''' <summary>
        ''' Called by the tree's OnAfterCollapse override, it restores the normal image pair before
        ''' raising Collapsed.
        ''' </summary>
        Protected Friend Overridable Sub OnCollapsed(ByVal e As EventArgs)
            Me.SetImageIndex()
            RaiseEvent Collapsed(Me, e)
        End Sub
#End Region


    End Class

    'TreeView の他のノードが展開された時のイベント
    Protected Overrides Sub OnAfterExpand(ByVal e As TreeViewEventArgs)
        ' TreeNodeから派生させた本ライブラリ内独自のクラスに
        If TypeOf e.Node Is TreeNodeEx Then _
                CType(e.Node, TreeNodeEx).OnExpanded(System.EventArgs.Empty)
        '親のイベントを生成
        MyBase.OnAfterExpand(e)
    End Sub

    'TreeView の他のノードが縮小された時のイベント
    Protected Overrides Sub OnAfterCollapse(ByVal e As TreeViewEventArgs)
        ' TreeNodeから派生させた本ライブラリ内独自のクラスに
        If TypeOf e.Node Is TreeNodeEx Then _
                CType(e.Node, TreeNodeEx).OnCollapsed(System.EventArgs.Empty)
        '親のイベントを生成
        MyBase.OnAfterCollapse(e)
    End Sub


End Class
