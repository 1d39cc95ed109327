/*
 * Tree controls that record user actions into the journal kept by JournalManager and take them
 * back from it. Each tree registers itself under a name through Initialize. Live selection, hover,
 * label edit, hyperlink click and drag-drop handlers turn the affected nodes into slash-separated
 * index paths (and, for JournalAdvTree, text name paths), write a journal step and raise a
 * Journal* event. Methods marked JournalMethod take the recorded arguments, locate nodes by index
 * path, usually write the same step again and raise the same event, so subscribers see live and
 * journaled actions alike. Live handlers write nothing while IsJournalRunning is true, and the
 * ignoreTreeSelection flag keeps programmatic selection changes out of the journal.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Text;
using System.Drawing;
using OblaLio;
using System.Collections.Generic;
using System.ComponentModel;
using OblaLio.Journal;
using OblaLio.Collections;
using OblaLio.UserInterface;
using System.Diagnostics;
using System.Linq;

namespace OblaLio {
  public class JournalAdvTree : DevComponents.AdvTree.AdvTree, INotifyDisposed {
    private const string pathDelimiter = "/";
    protected bool allowMultiRangeSelect;
    private string name;
    /// <summary>
    /// Raised around programmatic selection changes (Clear and the range selection in OnMouseDown)
    /// so the select and deselect overrides neither journal nor raise events for them.
    /// </summary>
    private readonly Flag ignoreTreeSelection = false;
    /// <summary>
    /// When set, WriteJournalStepClick writes nothing, though the Journal* events are still raised.
    /// </summary>
    public readonly Flag DisableWriteToJournal = false;
    private DevComponents.AdvTree.Node nodeBeingEdited;
    /// <summary>
    /// Text the node had when editing began, put back when the edited text contains a comma.
    /// </summary>
    private string nodeTextBeingEdited;
    /// <summary>
    /// Gates label editing: set after a node is selected or by ForceEditNode, cleared when the
    /// mouse leaves. While it is false, a left click on the only selected node deselects it and
    /// OnBeforeCellEdit cancels any edit.
    /// </summary>
    private bool allowEdit;
    /// <summary>
    /// Shared by all instances; once set, OnResize swallows exceptions instead of rethrowing them.
    /// </summary>
    private static bool isClosed;

    /// <summary>
    /// Selection last reported to the journal; OnAfterNodeDeselect compares against it so the same
    /// selection is not written twice.
    /// </summary>
    IList<DevComponents.AdvTree.Node> previouslySelectedNodes = OblaLio.Collections.EmptyList<DevComponents.AdvTree.Node>.Default;
    private DevComponents.AdvTree.Node previouslySelectedNode;
    private bool destroyed;
    /// <summary>
    /// Button of the last mouse down, consumed by the next select so the journal records which
    /// button made it; Left is assumed when it is null.
    /// </summary>
    private MouseButtons? previousButton;
    private DevComponents.AdvTree.Node mouseClickedNode;
    /// <summary>
    /// Selection snapshot taken at mouse down, before the base class changes it, so the range
    /// selection can restore it.
    /// </summary>
    IList<DevComponents.AdvTree.Node> backupSelectedNodes = OblaLio.Collections.EmptyList<DevComponents.AdvTree.Node>.Default;
    /// <summary>
    /// Index path of the first dragged node, recorded before the drop and paired with its path
    /// after the drop.
    /// </summary>
    private string initialPath;

    public JournalAdvTree() {
      MultiSelect = true;
    }

    public static bool IsClosed {
      private get { return isClosed; }
      set { isClosed = value; }
    }

    public DevComponents.AdvTree.Node PreviouslySelectedNode {
      get { return previouslySelectedNode; }
    }

    protected override void WndProc(ref Message m) {
      // Once the window handle is gone, later resize handling is skipped.
      if (m.Msg == Win32.UnsafeNativeMethods.WM_DESTROY) { destroyed = true; }
      base.WndProc(ref m);
    }

    protected override void OnResize(EventArgs e) {
      // Exceptions are rethrown only while IsClosed is false, except a Win32Exception with native
      // error code 1406, which is always swallowed.
      try {
        if (!destroyed) { base.OnResize(e); }
      }
      catch (Win32Exception ex) {
        if (ex.NativeErrorCode != 1406) {
          if (!IsClosed) { throw; }
        }
      }
      catch (Exception) {
        if (!IsClosed) { throw; }
      }
    }

    public void Initialize(string name) {
      this.name = name;
      // Registers this control under name so journal steps addressed to that name reach it;
      // Dispose removes the registration again.
      JournalManager.Instance.JournalActionManager.AddControl(name, this);
    }

    protected override void Dispose(bool disposing) {
      try {
        if (disposing && name != null) {
          JournalManager.Instance.JournalActionManager.RemoveControl(name);
        }
      }
      finally {
        base.Dispose(disposing);
      }
    }

    /// <summary>
    /// Ends an edit in progress, keeping or discarding the new text according to cancelChanges, and
    /// clears the edit bookkeeping.
    /// </summary>
    public void EndCellEdit(bool cancelChanges) {
      if (IsCellEditing) {
        if (nodeBeingEdited != null) {
          nodeBeingEdited.EndEdit(cancelChanges);
        }
        nodeBeingEdited = null;
        nodeTextBeingEdited = string.Empty;
      }
    }

    protected override void OnMouseLeave(EventArgs e) {
      allowEdit = false;
      base.OnMouseLeave(e);
    }

    public void Clear() {
      using (new SetFlag(ignoreTreeSelection, true, true)) {
        if (IsCellEditing) {
          if (nodeBeingEdited != null) {
            nodeBeingEdited.EndEdit(true);
          }
          nodeBeingEdited = null;
          nodeTextBeingEdited = string.Empty;
        }
        // Top-level nodes that implement IDisposable are disposed before the collection drops
        // them; nested nodes are not visited here.
        foreach (var child in Nodes.OfType<IDisposable>()) {
          child.Dispose();
        }
        Nodes.Clear();
        SelectedNodes.Clear();
      }
    }

    public void ForceEditNode(DevComponents.AdvTree.Node node) {
      // allowEdit is set first because OnBeforeCellEdit cancels every edit while it is false.
      allowEdit = true;
      node.BeginEdit();
    }

    /// <summary>
    /// An edit may start only when allowEdit is set, the node is an IEditableNode whose AllowEdit
    /// accepts the action, and the cell is the node's first cell. When it starts, the node and its
    /// current text are stored so the edit can be ended or its text restored later.
    /// </summary>
    protected override void OnBeforeCellEdit(DevComponents.AdvTree.CellEditEventArgs e) {
      DevComponents.AdvTree.Node node = e.Cell.Parent;
      if (!allowEdit) {
        e.Cancel = true;
        return;
      }
      if (!(node is IEditableNode) || !((IEditableNode)node).AllowEdit(e.Action)) {
        e.Cancel = true;
        return;
      }
      if (node == null || node.Cells.Count == 0) { return; }
      if (node.Cells[0] != e.Cell) {
        e.Cancel = true;
      }
      nodeBeingEdited = node;
      nodeTextBeingEdited = node.Text;
      base.OnBeforeCellEdit(e);
    }

    /// <summary>
    /// Walks from node up to the root, putting each level's index within its parent's (or the
    /// tree's) Nodes collection in front. For example, the third child of the second root node
    /// gives "1/2". The walk stops early if a level's collection is empty.
    /// </summary>
    public string GetIndexPath(DevComponents.AdvTree.Node node) {
      StringBuilder path = new StringBuilder();
      DevComponents.AdvTree.Node n = node;
      do {
        DevComponents.AdvTree.NodeCollection nodes = (n.Parent == null) ? Nodes : n.Parent.Nodes;
        if (nodes.Count == 0) { break; }
        int index = nodes.IndexOf(n);
        if (path.Length == 0) { path.Append(index); }
        else { path.Insert(0, index + pathDelimiter); }
        n = n.Parent;
      }
      while (n != null);
      return path.ToString();
    }

    /// <summary>
    /// Inverse of GetIndexPath: follows one index per slash-separated part, starting from the root
    /// collection. A part that is not an integer throws, and an index past the end of its level
    /// returns null. For "1/2" it takes Nodes[1], then that node's child 2.
    /// </summary>
    public DevComponents.AdvTree.Node FindNodeByIndexPath(string indexPath) {
      string[] indices = indexPath.Split(pathDelimiter[0]);
      DevComponents.AdvTree.Node part = null;
      DevComponents.AdvTree.NodeCollection partNodes = Nodes;
      foreach (string s in indices) {
        int index = Int32.Parse(s);
        if (part != null) {
          //load lazy children so the following code will find the node we want
          if (part.Nodes.Count == 0 && !part.Expanded) { part.Expand(); }
          partNodes = part.Nodes;
        }
        if (index >= partNodes.Count) { return null; }
        part = partNodes[index];
      }
      return part;
    }

    private void WriteJournalStepClick(string keyName, string keyNameValue, string keyValue, params object[] parameters) {
      if (!DisableWriteToJournal) {
        JournalManager.Instance.WriteJournalStepClick(
          keyName, keyNameValue, keyValue, parameters);
      }
    }

    protected override void OnMouseHover(EventArgs e) {
      base.OnMouseHover(e);
      if (JournalManager.Instance.IsJournalRunning) { return; }
      Point pt;
      DevComponents.AdvTree.Node node = GetNodeAtMousePosition(out pt);
      if (node != null) {
        // The step records the layout-space point, the node's index path and its name path, and
        // JournalMouseHover is raised afterwards.
        WriteMouseHoverToJournal(pt.X, pt.Y, GetIndexPath(node), GetNamePath(node));
        OnJournalMouseHover(node);
      }
    }

    [JournalMethod("MouseHover")]
    protected void OnJournalStepMouseHover(int x, int y, string indexPath, string namePath) {
      try {
        DevComponents.AdvTree.Node node = FindNode(indexPath, namePath);
        if (node != null) {
          WriteMouseHoverToJournal(x, y, indexPath, namePath);
          OnJournalMouseHover(node);
        }
      }
      catch (Exception ex) {
        Trace.WriteLine(ex.Message);
      }
    }

    private void WriteMouseHoverToJournal(int x, int y, string indexPath, string namePath) {
      WriteJournalStepClick(JournalKeyNames.WC, name,
         JournalKeyValues.AdvTreeMouseHover, x, y, indexPath, namePath);
    }

    public event JournalAdvTreeEventHandler JournalMouseHover;
    protected virtual void OnJournalMouseHover(DevComponents.AdvTree.Node node) {
      if (JournalMouseHover != null) {
        JournalMouseHover(this, new JournalAdvTreeEventArgs(node));
      }
    }
    //intended for use in the JournalMouseHover event handler to discern which node the mouse
    //  clicked down on (if any) when MouseHover reports that it's hovering over a given node
    public DevComponents.AdvTree.Node MouseClickedNode { get { return mouseClickedNode; } }
    /// <summary>
    /// Button, clicked node and prior selection are stored before the base class updates the
    /// selection, because the select overrides and the range selection below need the values from
    /// before the click.
    /// </summary>
    protected override void OnMouseDown(MouseEventArgs e) {
      previousButton = e.Button;
      DevComponents.AdvTree.Cell cell = GetCellAt(e.X, e.Y);
      mouseClickedNode = (cell != null) ? cell.Parent : null;
      previouslySelectedNode = SelectedNode;
      backupSelectedNodes = SelectedNodeList;
      // If they are clicking on a selected node, deselect it.
      if (!allowEdit && e.Button == MouseButtons.Left && mouseClickedNode != null && mouseClickedNode.IsSelected
        && SelectedNodes.Count == 1 && SelectedNodes.Contains(mouseClickedNode)) {
        SelectNode(null, DevComponents.AdvTree.eTreeAction.Code);
      }
      base.OnMouseDown(e);
      // Range selection applies only when AdvancedGroupEntitiesSelection is on and
      // allowMultiRangeSelect is set.
      if (IncubatorOptions.AdvancedGroupEntitiesSelection) {
        //Shift + Ctrl + Lbutton + Range selection
        if (allowMultiRangeSelect && e.Button == MouseButtons.Left
          && ModifierKeyHelper.IsPressed(Keys.Shift | Keys.Control)
          && !IsCellEditing && PreviouslySelectedNode != null && PreviouslySelectedNode.Parent != null
          && mouseClickedNode != null && mouseClickedNode.Parent != null
          && mouseClickedNode.Parent == PreviouslySelectedNode.Parent) {
          // Shift+Ctrl+left click between two siblings: the selection from before the click is
          // restored, then the siblings from just past the previously selected node up to the
          // clicked one are added. For example, with node 2 selected and node 5 clicked, nodes 3,
          // 4 and 5 are added; clicking node 1 instead adds nodes 1, 2 and 3.
          List<DevComponents.AdvTree.Node> backUp = new List<DevComponents.AdvTree.Node>(backupSelectedNodes);
          // The restore runs inside the flag, so clearing and re-adding the selection is not
          // journaled.
          using (new SetFlag(ignoreTreeSelection, true, true)) {
            SelectedNodes.Clear();
            foreach (DevComponents.AdvTree.Node node in backUp) {
              SelectedNodes.Add(node);
            }
          }
          backUp.Clear();
          int index;
          int indexTo;
          if (PreviouslySelectedNode.Index < mouseClickedNode.Index) {
            index = PreviouslySelectedNode.Index + 1;
            indexTo = mouseClickedNode.Index;
          }
          else {
            index = mouseClickedNode.Index;
            indexTo = PreviouslySelectedNode.Index - 1;
          }
          ICollection<DevComponents.AdvTree.Node> nodesList = new List<DevComponents.AdvTree.Node>();
          foreach (DevComponents.AdvTree.Node node in mouseClickedNode.Parent.Nodes) {
            nodesList.Add(node);
          }
          DevComponents.AdvTree.Node[] nodesArray = nodesList.ToArray();
          for (int i = index; i <= indexTo; i++) {
            DevComponents.AdvTree.Node node = nodesArray[i];
            if (node != null) {
              backUp.Add(node);
              SelectedNodes.Add(node);
            }
          }
        }
      }
    }

    /// <summary>
    /// Journals the whole current selection with the button from the preceding mouse down (Left if
    /// there was none), then resets previousButton and raises JournalSelect. It also arms
    /// allowEdit, so a later click on this node is not treated as a deselect.
    /// </summary>
    protected override void OnAfterNodeSelect(DevComponents.AdvTree.AdvTreeNodeEventArgs e) {
      base.OnAfterNodeSelect(e);
      if (ignoreTreeSelection) { return; }
      if (JournalManager.Instance.IsJournalRunning) { return; }
      IList<DevComponents.AdvTree.Node> nodes = SelectedNodeList;
      previouslySelectedNodes = nodes;
      IList<string> indexPaths, namePaths;
      GetPaths(SelectedNodes, out indexPaths, out namePaths);
      MouseButtons button = previousButton ?? MouseButtons.Left;
      previousButton = null;
      WriteSelectToJournal(SelectedNodes.Count, indexPaths, namePaths, button);
      OnJournalSelect(button);
      allowEdit = true;
    }

    protected override void OnAfterNodeDeselect(DevComponents.AdvTree.AdvTreeNodeEventArgs e) {
      // During a Shift+Ctrl range selection the base handler is not called and nothing is
      // journaled. Otherwise the new selection is journaled unless it equals the last reported
      // one.
      if (ignoreTreeSelection) { return; }
      //Shift + Ctrl + Lbutton + Range selection
      if (allowMultiRangeSelect
       && ModifierKeyHelper.IsPressed(Keys.Shift | Keys.Control)) {
        return;
      }
      base.OnAfterNodeDeselect(e);
      if (!JournalManager.Instance.IsJournalRunning) {
        IList<DevComponents.AdvTree.Node> nodes = SelectedNodeList;
        if (CollectionHelper.Equals(previouslySelectedNodes, nodes)) { return; }
        previouslySelectedNodes = nodes;
        IList<string> indexPaths, namePaths;
        GetPaths(SelectedNodes, out indexPaths, out namePaths);
        MouseButtons button = previousButton ?? MouseButtons.Left;
        WriteSelectToJournal(SelectedNodes.Count, indexPaths, namePaths, button);
        OnJournalSelect(button);
      }
    }

    /// <summary>
    /// Builds a new list from SelectedNodes through LazyList, so the stored snapshots are separate
    /// from the live SelectedNodes collection.
    /// </summary>
    private IList<DevComponents.AdvTree.Node> SelectedNodeList {
      get {
        LazyList<DevComponents.AdvTree.Node> selectedNodes = new LazyList<DevComponents.AdvTree.Node>();
        foreach (DevComponents.AdvTree.Node node in SelectedNodes) {
          selectedNodes.Add(node);
        }
        return selectedNodes.List;
      }
    }

    [JournalMethod("Select")]
    protected void OnJournalStepSelect(int numItems, string[] paths) {
      OnJournalStepSelectWithButton(numItems, MouseButtons.Left, paths);
    }

    [JournalMethod("SelectWithButton")]
    protected void OnJournalStepSelectWithButton(int numItems, MouseButtons button, string[] paths) {
      try {
        List<string> indexPaths = new List<string>();
        List<string> namePaths = new List<string>();
        for (int i = 0; i < numItems * 2; i++) {
          if (i < numItems) {
            indexPaths.Add(paths[i]);
          }
          else {
            namePaths.Add(paths[i]);
          }
        }
        IList<DevComponents.AdvTree.Node> newSelectedNodes = FindNodes(numItems, indexPaths, namePaths);
        WriteSelectToJournal(numItems, indexPaths, namePaths, button);
        SelectedNodes.Clear();
        SelectedNodes.AddRange(newSelectedNodes.ToArray());
        if (!MultiSelect && newSelectedNodes.Count == 1) {
          SelectedNode = newSelectedNodes[0];
        }
        OnJournalSelect(button);
      }
      catch (Exception ex) {
        Trace.WriteLine(ex.Message);
      }
    }

    private void WriteSelectToJournal(int count, ICollection<string> indexPaths, ICollection<string> namePaths,
      MouseButtons button) {
      // An empty selection is written with only count and button. Otherwise the index paths and
      // the name paths are each comma-joined into one argument, for example "0/1,2" for two nodes.
      if (count == 0) {
        WriteJournalStepClick(JournalKeyNames.WC, name, JournalKeyValues.AdvTreeSelectWithButton,
          count, button);
        return;
      }
      string indexPath = CreateList(indexPaths);
      string namePath = CreateList(namePaths);
      WriteJournalStepClick(JournalKeyNames.WC, name,
        JournalKeyValues.AdvTreeSelectWithButton, count, button, indexPath, namePath);
    }

    //MouseButtons is returned to indicate if/how the click action with respect to the treeview is being performed
    public event MouseEventHandler JournalSelect;

    //MouseButtons is returned to indicate if/how the click/select action with respect to the treeview is being performed
    protected virtual void OnJournalSelect(MouseButtons button) {
      if (JournalSelect != null) {
        JournalSelect(this, new MouseEventArgs(button, 0, 0, 0, 0));
      }
    }

    public event JournalAdvTreeDragDropEventHandler JournalDragDrop;

    protected virtual void OnJournalDragDrop(JournalAdvTreeDragDropEventArgs args) {
      if (JournalDragDrop != null) {
        JournalDragDrop(this, args);
      }
    }

    /// <summary>
    /// After the move, the index path of the first dropped node becomes the final path. It is
    /// journaled together with the path recorded before the drop, and JournalDragDrop is raised
    /// with the node now at the initial path and the node at the final path. The base handler runs
    /// last.
    /// </summary>
    protected override void InvokeAfterNodeDrop(DevComponents.AdvTree.TreeDragDropEventArgs e) {
      IList<string> indexPaths, namePaths;
      GetPaths(e.Nodes, out indexPaths, out namePaths);
      string finalPath = null;
      if (indexPaths.Count > 0) {
        foreach (string st in indexPaths) {
          finalPath = st;
          WriteDragDropToJournal(initialPath, finalPath);
          DevComponents.AdvTree.Node initialNode = FindNode(initialPath, null);
          DevComponents.AdvTree.Node finalNode = FindNode(finalPath, null);
          JournalAdvTreeDragDropEventArgs args = new JournalAdvTreeDragDropEventArgs(initialNode, finalNode);
          OnJournalDragDrop(args);
          break;
        }
      }
      base.InvokeAfterNodeDrop(e);
    }

    /// <summary>
    /// The first dragged node's index path is stored before the base performs the drop, because its
    /// position changes afterwards.
    /// </summary>
    protected override void InvokeBeforeNodeDrop(DevComponents.AdvTree.TreeDragDropEventArgs e) {
      IList<string> indexPaths, namePaths;
      GetPaths(e.Nodes, out indexPaths, out namePaths);
      if (indexPaths.Count > 0) {
        // use the first string in the "initialPath" list.  In AdvTrees, should only contain one element
        foreach (string st in indexPaths) {
          initialPath = st;
          break;
        }
      }
      base.InvokeBeforeNodeDrop(e);
    }

    [JournalMethod("DragDrop")]
    protected void OnJournalStepDragDrop(string initialPath, string finalPath) {
      try {
        DevComponents.AdvTree.Node initialNode = FindNode(initialPath, null);
        DevComponents.AdvTree.Node finalNode = FindNode(finalPath, null);
        JournalAdvTreeDragDropEventArgs args = new JournalAdvTreeDragDropEventArgs(initialNode, finalNode);
        OnJournalDragDrop(args);
      }
      catch (Exception ex) {
        Trace.WriteLine(ex.Message);
      }
    }

    private void WriteDragDropToJournal(string initialPath, string finalPath) {
      if (!string.IsNullOrEmpty(initialPath) && !string.IsNullOrEmpty(finalPath)) {
        WriteJournalStepClick(JournalKeyNames.WC, name,
          JournalKeyValues.AdvTreeDragDrop, initialPath, finalPath);
      }
    }

    /// <summary>
    /// A new label containing a comma is rejected and the text from the start of the edit is
    /// restored, because node text becomes part of the name paths that WriteSelectToJournal joins
    /// with commas. In that case the restored text is what gets journaled and reported. The edit
    /// bookkeeping is cleared only when no journal is running, since the method returns early
    /// otherwise.
    /// </summary>
    protected override void OnAfterCellEditComplete(DevComponents.AdvTree.CellEditEventArgs e) {
      DevComponents.AdvTree.Node node = e.Cell.Parent;
      string newText = e.NewText;
      if (e.NewText.Contains(",")) {
        newText = nodeTextBeingEdited;
        if (node != null) {
          node.Text = nodeTextBeingEdited;
        }
      }
      base.OnAfterCellEditComplete(e);
      if (JournalManager.Instance.IsJournalRunning) { return; }
      if (node != null) {
        WriteLabelEditToJournal(GetIndexPath(node), GetNamePath(node), newText);
        OnJournalLabelEdit(node, newText);
      }
      nodeBeingEdited = null;
      nodeTextBeingEdited = string.Empty;
    }

    [JournalMethod("LabelEdit")]
    protected void OnJournalStepLabelEdit(string indexPath, string namePath, string text) {
      try {
        DevComponents.AdvTree.Node node = FindNode(indexPath, namePath);
        if (node != null) {
          WriteLabelEditToJournal(indexPath, namePath, text);
          OnJournalLabelEdit(node, text);
        }
      }
      catch (Exception ex) {
        Trace.WriteLine(ex.Message);
      }
    }

    private void WriteLabelEditToJournal(string indexPath, string namePath, string text) {
      WriteJournalStepClick(JournalKeyNames.WC, name, JournalKeyValues.AdvTreeLabelEdit,
        indexPath, namePath, text);
    }

    public event JournalAdvTreeLabelEditEventHandler JournalLabelEdit;

    protected virtual void OnJournalLabelEdit(DevComponents.AdvTree.Node node, string newText) {
      if (JournalLabelEdit != null) {
        JournalLabelEdit(this, new JournalAdvTreeLabelEditEventArgs(node, newText));
      }
    }

    /// <summary>
    /// A link is journaled only when its cell belongs to a node implementing IHyperlinkNode that
    /// supplies an input value for the link's HRef. The comparison operators &lt;= and &gt;= are
    /// turned into single-character symbols before the value is written and reported.
    /// </summary>
    protected override void OnMarkupLinkClick(object sender, DevComponents.AdvTree.MarkupLinkClickEventArgs e) {
      base.OnMarkupLinkClick(sender, e);
      if (JournalManager.Instance.IsJournalRunning) { return; }
      DevComponents.AdvTree.Cell cell = sender as DevComponents.AdvTree.Cell;
      if (cell == null) { return; }
      DevComponents.AdvTree.Node node = cell.Parent;
      IHyperlinkNode hyperNode = node as IHyperlinkNode;
      if (hyperNode == null) { return; }

      string value;
      if (!hyperNode.TryGetInputValue(e.HRef, out value)) { return; }

      value = ConvertToUnicodeComparison(value);

      WriteHyperlinkClickToJournal(GetIndexPath(node), GetNamePath(node), e.HRef, value);
      OnJournalHyperlinkClick(node, e.HRef, value);
    }

    [JournalMethod("HyperlinkClick")]
    protected void OnJournalStepHyperlinkClick(string indexPath, string namePath, string hyperlinkName, string value) {
      try {
        DevComponents.AdvTree.Node node = FindNode(indexPath, namePath);
        if (node != null) {
          value = ConvertToUnicodeComparison(value);
          WriteHyperlinkClickToJournal(indexPath, namePath, hyperlinkName, value);
          OnJournalHyperlinkClick(node, hyperlinkName, value);
        }
      }
      catch (Exception ex) {
        Trace.WriteLine(ex.Message);
      }
    }

    private void WriteHyperlinkClickToJournal(string indexPath, string namePath, string hyperlinkName, string value) {
      WriteJournalStepClick(JournalKeyNames.WC, name, JournalKeyValues.AdvTreeHyperlinkClick,
        indexPath, namePath, hyperlinkName, value);
    }

    public event JournalAdvTreeHyperlinkClickEventHandler JournalHyperlinkClick;
    protected virtual void OnJournalHyperlinkClick(DevComponents.AdvTree.Node node, string hyperlinkName, string value) {
      if (JournalHyperlinkClick != null) {
        JournalHyperlinkClick(this, new JournalAdvTreeHyperlinkClickEventArgs(node, hyperlinkName, value));
      }
    }

    /// <summary>
    /// Maps exactly "&lt;=" to "≤" and "&gt;=" to "≥"; any other string, including one that merely
    /// contains these, is returned unchanged.
    /// </summary>
    private string ConvertToUnicodeComparison(string comparison) {
      string convert = comparison;
      if (comparison == "<=") {
        convert = "≤";
      }
      if (comparison == ">=") {
        convert = "≥";
      }
      return convert;
    }

    /// <summary>
    /// Joins the values with commas and no escaping; an empty collection gives an empty string.
    /// </summary>
    private static string CreateList(ICollection<string> values) {
      if (values.Count == 0) { return string.Empty; }
      StringBuilder list = new StringBuilder();
      bool first = true;
      foreach (string value in values) {
        if (first) { first = false; }
        else { list.Append(","); }
        list.Append(value);
      }
      return list.ToString();
    }

    private void GetPaths(DevComponents.AdvTree.NodeCollection nodes, out IList<string> indexPaths, out IList<string> namePaths) {
      DevComponents.AdvTree.Node[] array = new DevComponents.AdvTree.Node[nodes.Count];
      nodes.CopyTo(array);
      GetPaths(array, out indexPaths, out namePaths);
    }

    private void GetPaths(ICollection<DevComponents.AdvTree.Node> nodes, out IList<string> indexPaths, out IList<string> namePaths) {
      if (nodes.Count == 0) {
        indexPaths = EmptyList<string>.Default;
        namePaths = EmptyList<string>.Default;
        return;
      }
      indexPaths = new List<string>(nodes.Count);
      namePaths = new List<string>(nodes.Count);
      foreach (DevComponents.AdvTree.Node node in nodes) {
        indexPaths.Add(GetIndexPath(node));
        namePaths.Add(GetNamePath(node));
      }
    }

    /// <summary>
    /// Builds the path from each ancestor's text with HTML markup stripped, root first and joined
    /// by slashes; a node "Beam" under the root "Model" gives "Model/Beam".
    /// </summary>
    public string GetNamePath(DevComponents.AdvTree.Node node) {
      StringBuilder path = new StringBuilder();
      DevComponents.AdvTree.Node n = node;
      do {
        string part = StringHelper.StripHtml(n.Text);
        if (path.Length == 0) { path.Append(part); }
        else { path.Insert(0, part + "/"); }
        n = n.Parent;
      }
      while (n != null);
      return path.ToString();
    }

    /// <summary>
    /// Returns the resolved nodes in recorded order and drops any path that no longer resolves, so
    /// the result can be shorter than numItems.
    /// </summary>
    private IList<DevComponents.AdvTree.Node> FindNodes(int numItems, IList<string> indexPaths, IList<string> namePaths) {
      if (numItems == 0) { return EmptyList<DevComponents.AdvTree.Node>.Default; }
      List<DevComponents.AdvTree.Node> nodes = new List<DevComponents.AdvTree.Node>();
      for (int i = 0; i < numItems; i++) {
        DevComponents.AdvTree.Node node = FindNodeByIndexPath(indexPaths[i]);
        if (node != null) {
          nodes.Add(node);
        }
      }
      return nodes;
    }

    private DevComponents.AdvTree.Node FindNode(string indexPath, string namePath) {
      return FindNodeByIndexPath(indexPath);
    }

    /// <summary>
    /// The screen cursor position is converted to client coordinates and then through
    /// GetLayoutPosition before hit-testing; the out point is that converted position, which the
    /// hover step records.
    /// </summary>
    private DevComponents.AdvTree.Node GetNodeAtMousePosition(out Point mousePosition) {
      mousePosition = PointToClient(Control.MousePosition);
      mousePosition = GetLayoutPosition(mousePosition);
      DevComponents.AdvTree.Cell cell = GetCellAt(mousePosition);
      if (cell == null) { return null; }
      return cell.Parent;
    }

    bool INotifyDisposed.IsDisposed {
      get { return IsDisposed; }
    }
  }

  public class JournalTreeGXEventArgs : EventArgs {
    private readonly DevComponents.Tree.Node node;

    public JournalTreeGXEventArgs(DevComponents.Tree.Node node) {
      this.node = node;
    }

    public DevComponents.Tree.Node Node {
      get { return node; }
    }
  }

  /// <summary>
  /// Lighter journaling for the TreeGX control: only selection and double-click are recorded, each
  /// as a single index path, with no name paths or multi-selection.
  /// </summary>
  public class JournalTreeGX : DevComponents.Tree.TreeGX, INotifyDisposed {
    private const string pathDelimiter = "/";
    private string name;

    public void Initialize(string name) {
      this.name = name;
      JournalManager.Instance.JournalActionManager.AddControl(name, this);
    }

    protected override void OnAfterNodeSelect(DevComponents.Tree.TreeGXNodeEventArgs e) {
      base.OnAfterNodeSelect(e);
      // Null selections and selections made while a journal runs are not recorded.
      if (JournalManager.Instance.IsJournalRunning || e.Node == null) { return; }
      string indexPath = GetIndexPath(e.Node);
      WriteJournalStepClick(JournalKeyValues.TreeGXSelect, indexPath);
      OnJournalSelect(e.Node);
    }

    [JournalMethod("Select")]
    private void OnJournalStepSelect(string path) {
      DevComponents.Tree.Node node = FindNodeByIndexPath(path);
      if (node == null) { return; }
      SelectedNode = node;
      WriteJournalStepClick(JournalKeyValues.TreeGXSelect, path);
      OnJournalSelect(node);
    }

    public event JournalTreeGXEventHandler JournalSelect;

    protected void OnJournalSelect(DevComponents.Tree.Node node) {
      if (JournalSelect != null) {
        JournalSelect(this, new JournalTreeGXEventArgs(node));
      }
    }

    protected override void InvokeNodeDoubleClick(DevComponents.Tree.TreeGXNodeMouseEventArgs e) {
      base.InvokeNodeDoubleClick(e);
      if (JournalManager.Instance.IsJournalRunning) { return; }
      string indexPath = GetIndexPath(e.Node);
      WriteJournalStepClick(JournalKeyValues.TreeGXMouseDoubleClick, indexPath);
      OnJournalDoubleClick(e.Node);
    }

    [JournalMethod("DoubleClick")]
    private void OnJournalStepDoubleClick(string path) {
      DevComponents.Tree.Node node = FindNodeByIndexPath(path);
      if (node == null) { return; }
      WriteJournalStepClick(JournalKeyValues.TreeGXMouseDoubleClick, path);
      OnJournalDoubleClick(node);
    }

    public event JournalTreeGXEventHandler JournalDoubleClick;

    protected void OnJournalDoubleClick(DevComponents.Tree.Node node) {
      if (JournalDoubleClick != null) {
        JournalDoubleClick(this, new JournalTreeGXEventArgs(node));
      }
    }

    private string GetIndexPath(DevComponents.Tree.Node node) {
      StringBuilder path = new StringBuilder();
      DevComponents.Tree.Node n = node;
      do {
        DevComponents.Tree.NodeCollection nodes = (n.Parent == null) ? Nodes : n.Parent.Nodes;
        if (nodes.Count == 0) { break; }
        int index = nodes.IndexOf(n);
        if (path.Length == 0) { path.Append(index); }
        else { path.Insert(0, index + pathDelimiter); }
        n = n.Parent;
      }
      while (n != null);
      return path.ToString();
    }

    /// <summary>
    /// This differs from JournalAdvTree.FindNodeByIndexPath. A node is expanded only when the index
    /// is out of range, and an index still missing after that stops the walk and returns the
    /// deepest node found so far, not null. For "1/7" where node 1 has three children, node 1 is
    /// returned; an out-of-range first index returns null.
    /// </summary>
    private DevComponents.Tree.Node FindNodeByIndexPath(string indexPath) {
      string[] indices = indexPath.Split(pathDelimiter[0]);
      DevComponents.Tree.Node part = null;
      foreach (string s in indices) {
        int index = Int32.Parse(s);
        DevComponents.Tree.NodeCollection partNodes = (part == null) ? Nodes : part.Nodes;
        if (index >= partNodes.Count && part != null) {
          if (part.Nodes.Count == 0 && !part.Expanded) { part.Expand(); }
          partNodes = part.Nodes;
        }
        if (index >= partNodes.Count) { break; }
        part = partNodes[index];
      }
      return part;
    }

    private void WriteJournalStepClick(string keyValue, string path) {
      JournalManager.Instance.WriteJournalStepClick(
        JournalKeyNames.WC, name, keyValue, path);
    }

    bool INotifyDisposed.IsDisposed {
      get { return IsDisposed; }
    }
  }
}
