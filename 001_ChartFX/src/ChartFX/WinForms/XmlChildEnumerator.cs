/*
 * Enumerates the direct child nodes of one XML node by index, and serves as its own enumerable so
 * it can be returned where a sequence is expected.
 */
namespace ChartFX.WinForms {
    using System.Collections;
    using System.Xml;

    internal sealed class XmlChildEnumerator: IEnumerator, IEnumerable {
        private XmlNodeList Nodes; private int CurrentNode;
        public XmlChildEnumerator(XmlNode node) {
            // Starts before the first child, so the first MoveNext moves to index 0.
            CurrentNode = -1;
            Nodes = node.ChildNodes;
        }

        object IEnumerator.Current {
            get {
                return Nodes[CurrentNode];
            }
        }

        bool IEnumerator.MoveNext() {
            CurrentNode++; return CurrentNode < Nodes.Count;
        }

        void IEnumerator.Reset() {
            CurrentNode = -1;
        }

        IEnumerator IEnumerable.GetEnumerator() {
            return this;
        }
    }
}
