/*
 * Event argument types that JournalAdvTree passes with its Journal* events. The base class holds
 * the affected node; the subclasses add the edited label text, the hyperlink name and its value,
 * or the node at the drop's final path. All values are set once in the constructors and only read
 * afterwards.
 */
using DevComponents.AdvTree;
using System;

namespace OblaLio
{
    public class JournalAdvTreeEventArgs : EventArgs
    {
        private readonly Node node;

        public JournalAdvTreeEventArgs(Node node)
        {
            this.node = node;
        }

        public Node Node
        {
            get { return this.node; }
        }
    }

    public class JournalAdvTreeLabelEditEventArgs : JournalAdvTreeEventArgs
    {
        private readonly string newText;

        public JournalAdvTreeLabelEditEventArgs(Node node, string newText) : base(node)
        {
            this.newText = newText;
        }

        public string NewText
        {
            get { return this.newText; }
        }
    }

    public class JournalAdvTreeHyperlinkClickEventArgs : JournalAdvTreeEventArgs
    {
        private readonly string hyperlinkName;
        private readonly string value;

        public JournalAdvTreeHyperlinkClickEventArgs(Node node, string hyperlinkName, string value) : base(node)
        {
            this.hyperlinkName = hyperlinkName;
            this.value = value;
        }

        public string HyperlinkName
        {
            get { return this.hyperlinkName; }
        }

        /// <summary>
        /// Value as reported by the tree, with &lt;= and &gt;= already turned into single-character
        /// symbols.
        /// </summary>
        public string Value
        {
            get { return this.value; }
        }
    }

    public class JournalAdvTreeDragDropEventArgs : JournalAdvTreeEventArgs
    {
        private Node finalIndexNode;

        public JournalAdvTreeDragDropEventArgs(Node initialNode, Node finalIndexNode) : base(initialNode)
        {
            this.finalIndexNode = finalIndexNode;
        }

        /// <summary>
        /// Node found at the final index path after the drop; Node, from the base class, is the
        /// node found at the initial path.
        /// </summary>
        public Node FinalIndexNode
        {
            get { return this.finalIndexNode; }
        }
    }
}
