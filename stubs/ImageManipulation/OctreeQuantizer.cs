// Stand-in for the colour-reduction library ImageManipulation (outside code that can't be had):
// octree colour reduction. Every Quantize call adds the image's opaque pixels to one tree of at
// most maxColorBits levels (one level a bit of red, green and blue); whenever it holds more than
// maxColors leaves, the deepest node whose children are all leaves and that covers the fewest
// pixels is merged into one leaf. GetPalette returns the mean colour of each leaf, so a page's
// palette can be built from several images in turn.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;

namespace ImageManipulation
{
    public class OctreeQuantizer : Quantizer
    {
        private class Node
        {
            public Node[] Children;
            public int Level, Index;
            public long Count, R, G, B;
        }

        private readonly int maxColors, depth;
        private readonly Node root = new Node { Children = new Node[8] };
        private readonly List<Node>[] inner;
        private int leaves;
        private Color[] palette;

        public OctreeQuantizer(int maxColors, int maxColorBits)
        {
            this.maxColors = Math.Max(1, Math.Min(256, maxColors));
            depth = Math.Max(1, Math.Min(8, maxColorBits));
            inner = new List<Node>[depth];
            for (int i = 0; i < depth; i++) inner[i] = new List<Node>();
            inner[0].Add(root);
        }

        public ArrayList GetPalette()
        {
            return new ArrayList(PaletteColors());
        }

        protected override void Learn(int[] argb)
        {
            foreach (int pixel in argb)
            {
                Color c = Color.FromArgb(pixel);
                if (c.A < 128) continue;
                Node leaf = Descend(c, true);
                leaf.Count++; leaf.R += c.R; leaf.G += c.G; leaf.B += c.B;
                while (leaves > maxColors) Reduce();
            }
            palette = null;
        }

        protected override Color[] PaletteColors()
        {
            if (palette == null)
            {
                var colors = new List<Color>();
                Collect(root, colors);
                palette = colors.ToArray();
            }
            return palette;
        }

        protected override int IndexOf(Color color)
        {
            Node leaf = Descend(color, false);
            return leaf != null ? leaf.Index : Nearest(color, PaletteColors());
        }

        // Walks down by the colour's bits, from the top bit; returns the leaf reached.
        private Node Descend(Color c, bool grow)
        {
            Node node = root;
            while (node.Children != null)
            {
                int shift = 7 - node.Level;
                int i = ((c.R >> shift) & 1) << 2 | ((c.G >> shift) & 1) << 1 | ((c.B >> shift) & 1);
                if (node.Children[i] == null)
                {
                    if (!grow) return null;
                    var child = new Node { Level = node.Level + 1 };
                    if (child.Level < depth) { child.Children = new Node[8]; inner[child.Level].Add(child); }
                    else leaves++;
                    node.Children[i] = child;
                }
                node = node.Children[i];
            }
            return node;
        }

        // Merges the children of the deepest inner node that covers the fewest pixels.
        private void Reduce()
        {
            int level = depth - 1;
            while (level > 0 && inner[level].Count == 0) level--;
            Node smallest = null;
            long smallestCount = long.MaxValue;
            foreach (Node node in inner[level])
            {
                long count = 0;
                foreach (Node child in node.Children) if (child != null) count += child.Count;
                if (count < smallestCount) { smallestCount = count; smallest = node; }
            }
            foreach (Node child in smallest.Children)
            {
                if (child == null) continue;
                smallest.Count += child.Count; smallest.R += child.R; smallest.G += child.G; smallest.B += child.B;
                leaves--;
            }
            smallest.Children = null;
            inner[level].Remove(smallest);
            leaves++;
        }

        private static void Collect(Node node, List<Color> colors)
        {
            if (node.Children == null)
            {
                if (node.Count == 0) return;
                node.Index = colors.Count;
                colors.Add(Color.FromArgb(255, (int)(node.R / node.Count), (int)(node.G / node.Count), (int)(node.B / node.Count)));
                return;
            }
            foreach (Node child in node.Children) if (child != null) Collect(child, colors);
        }
    }
}
