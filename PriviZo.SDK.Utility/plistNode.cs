/*
 * Parses property-list XML text into a tree by scanning the text itself, with no XML library.
 * plistDocument.Load reads a file, cuts out the part from the first "<plist" through the last
 * "</plist>", and passes it to the plistNode constructor. Each plistNode moves a plistSeek cursor
 * from tag to tag and splits its body into child substrings by counting matching opening and
 * closing tags. It builds a plistNode from each child, recursively. While doing so it pairs each
 * <key> child with a following <string>, <true/> or <false/> sibling into a plistKey in its
 * plistKeyList. The cursor position in plistSeek is the only state that changes during parsing.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace PriviZo.SDK.Utility
{
    public partial class plistDocument
    {
        private string m_Title = "";
        private string m_InnerXML = "";


        public plistDocument() { }
        public plistDocument(string file)
        {
            this.Load(file);
        }
        public string Title
        {
            get { return m_Title; }
        }
        public string InnerXML
        {
            get { return m_InnerXML; }
        }
        /// <summary>
        /// Reads an XML plist file; DocumentElement is its root &lt;plist&gt; element, as in an
        /// XmlDocument.
        /// </summary>
        public void Load(string file)
        {
            // The file is decoded with the encoding that Common.CheckEncoding picks for it, and
            // the whole text is kept as InnerXML.
            m_InnerXML = System.IO.File.ReadAllText(file, Common.CheckEncoding(file));
            int start = m_InnerXML.IndexOf("<plist");
            int end = m_InnerXML.LastIndexOf("</plist>");
            // The 8 added to the length is the length of "</plist>", so the closing tag is kept in
            // the slice. If there is no closing tag after the opening one, the slice runs to the
            // end of the text. If "<plist" is missing, start is -1 and Math.Max makes the slice
            // the whole text.
            m_DocumentElement = new plistNode(end > start ? m_InnerXML.Substring(start, end - start + 8) : m_InnerXML.Substring(Math.Max(start, 0)));
        }
        private plistNode m_DocumentElement;
        public plistNode DocumentElement
        {
            get { return m_DocumentElement; }
        }
    }
    public partial class plistNode
    {
        private string m_Name = "";
        private bool m_HasChildNodes = false;
        private string m_InnerXML = "";
        private string m_FullXML = "";
        private List<plistNode> m_ChildNodes = new List<plistNode> { };
        private plistKeyList m_Keys = new plistKeyList();
        public string Name
        {
            get { return m_Name; }
        }
        public plistNode(string plist)
        {
            plistSeek site = new plistSeek(plist);
            // The first tag read is the node's own opening tag, such as "<dict>", which gives Name
            // "dict", or "<true/>", which gives "true". Trim only strips those characters at the
            // two ends, so any attributes in the tag stay in Name.
            string nodeheader = site.GetElement;
            m_Name = nodeheader.Trim(new char[] { '<', '>', '/' });
            // pos points just past the opening tag, which is where InnerXML begins.
            int pos = site.SeekPosition;
            int endpos = 0;
            plistKey key = null;
            bool has_key = false;

            this.m_HasChildNodes = false;
            this.m_ChildNodes = new List<plistNode>();
            this.m_Keys = new plistKeyList();
            // If no tag follows, as with a self-closing element alone in its string, endpos equals
            // pos and InnerXML is empty.
            if (site.GetNextElement.Length == 0)
            {
                endpos = pos;
            }
            else if (site.GetNextElement.ToLower().StartsWith(("</" + m_Name.TrimStart(new char[] { '<' })).ToLower()))//最简单的情况 &lt; data &gt;&lt; /data &gt;
            {//如果是下一个元素的开始，那么当前就是空的元素
                // The node holds text only. InnerXML runs up to the first "</" in the string, so
                // "<key>Name</key>" gives "Name".
                endpos = plist.IndexOf("</");
            }
            else
            {
                //可能有子节点
                do
                {
                    //开始查找子节点
                    string headername = "";
                    // i is the nesting depth of the child being read. The child ends when i
                    // returns to 0.
                    int i = 0;
                    // The start position is taken before the child's opening tag, so any
                    // whitespace before it goes into the child's substring; plistSeek skips that
                    // whitespace.
                    int subnodestart = site.SeekPosition;//记录下起始位置

                    int subnodeend = 0;

                    // An opening tag with the same name as the child's raises i, and its matching
                    // closing tag lowers it, so nested elements of the same name balance. For
                    // "<dict><dict></dict></dict>", i goes 1, 2, 1, 0. A self-closing child sets i
                    // to 0 after its one tag.
                    do
                    {
                        string name = site.GetElement;
                        if (headername.Length == 0)
                        {
                            headername = name;
                        }
                        if (headername.ToLower().EndsWith("/>"))//这个元素没有子元素，进入下一个
                        {
                            i = 0;
                        }
                        else
                        {
                            if (name.ToLower() == headername.ToLower())//碰到了同名元素的头部
                            {
                                i++;
                            }
                            else if (name.ToLower() == ("</" + headername.TrimStart(new char[] { '<' })).ToLower())// 碰到了同名元素的尾部
                            {
                                i--;
                            }
                        }
                    } while (i != 0 && site.GetNextElement.Length != 0);
                    subnodeend = site.SeekPosition;
                    // A child that ends before the end of the string is added. A normal child
                    // meets this, because the parent's closing tag still follows it.
                    if (subnodeend < plist.Length)
                    {
                        // The recursion parses the child's substring the same way, so each level
                        // gets its own plistSeek.
                        plistNode childnode = new plistNode(plist.Substring(subnodestart, subnodeend - subnodestart));
                        this.m_ChildNodes.Add(childnode);
                        if (!this.m_HasChildNodes)
                        {
                            this.m_HasChildNodes = true;
                        }
                        if (childnode.Name.ToLower() == "key")
                        {
                            // A <key> opens a pending key with an empty value. A second <key>,
                            // arriving before a value, replaces the pending one without adding it.
                            // A value of any other type, such as integer, array or dict, leaves
                            // the key pending until the next <key> replaces it.
                            key = new plistKey();
                            key.Name = childnode.InnerXML;
                            key.Value = "";
                            has_key = true;
                        }
                        else if (childnode.Name.ToLower() == "string" && has_key != false)
                        {
                            key.Value = childnode.InnerXML;
                            m_Keys.Add(key);
                            has_key = false;
                        }
                        else if ((childnode.Name.ToLower() == "true" || childnode.Name.ToLower() == "false"))
                        {
                            if (has_key)
                            {
                                try
                                {
                                    // The value is the element name as written, such as "true" or
                                    // "false".
                                    key.Value = childnode.Name;
                                }
                                catch
                                {
                                    key.Value = "";
                                }
                                m_Keys.Add(key);
                                has_key = false;
                            }
                        }
                    }

                } while (site.GetNextElement.Length != 0 && site.GetNextElement.Trim().ToLower() != "</" + this.m_Name.Trim().ToLower() + ">");
                // The outer loop stops at the node's own closing tag (trimmed, compared without
                // case) or when no tag is left. The cursor then sits just before that closing tag,
                // so InnerXML covers the children.
                endpos = site.SeekPosition;

            }
            m_InnerXML = plist.Substring(pos, endpos - pos);

            // pos searches back from the start of the inner text for the name and steps one
            // character back onto "<"; endpos finds the name in the closing tag. For
            // "<key>A</key>": pos is 5 → 1 → 0, endpos is 8, and the length is 8 + 3 + 1 - 0 = 12,
            // the whole string.
            pos = plist.LastIndexOf(m_Name, pos) - 1;
            endpos = plist.IndexOf(m_Name, endpos);
            if (pos > -1 && endpos > pos)
            {
                // The name length plus 1 takes the slice through the ">" of the closing tag.
                // FullXML stays "" if either search fails.
                m_FullXML = plist.Substring(pos, endpos + m_Name.Length + 1 - pos);
            }

        }
        /// <summary>
        /// Add only appends to ChildNodes. It leaves HasChildNodes and Keys as they were.
        /// </summary>
        public void Add(plistNode node)
        {
            m_ChildNodes.Add(node);
        }
        public List<plistNode> ChildNodes
        {
            get
            {
                return m_ChildNodes;
            }
        }
        public bool HasChildNodes
        {
            get { return m_HasChildNodes; }
        }
        public string InnerXML
        {
            get { return m_InnerXML; }
        }
        public string FullXML
        {
            get { return m_FullXML; }
        }
        public plistKeyList Keys
        {
            get { return m_Keys; }
        }
        /// <summary>
        /// Same lookup as GetKeys.
        /// </summary>
        public plistKey GetKeyByName(string key)
        {
            return this.GetKeys(key);
        }
        /// <summary>The first key of this dict with the given name, or null.</summary>
        public plistKey GetKeys(string key)
        {
            return m_Keys[key];
        }
    }
    /// <summary>
    /// A forward-only cursor over one string. GetElement reads the next tag and moves past it,
    /// GetNextElement looks at the next tag without moving, and Reset returns to the start.
    /// </summary>
    public class plistSeek
    {
        private int m_SeekPosition = 0;
        private string m_Memo = "";
        public plistSeek(string value)
        {
            m_Memo = value;
        }
        /// <summary>
        /// Scans from the cursor to the next "&lt;" and then to the next "&gt;", skipping text in
        /// single or double quotes so that a "&gt;" inside quotes doesn't end the tag. The cursor
        /// then moves past "&gt;" and the trimmed tag text is returned. For "a&lt;b&gt;c" with the
        /// cursor at 0, it returns "&lt;b&gt;" and the cursor becomes 4.
        /// </summary>
        public string GetElement
        {
            get
            {
                if (m_SeekPosition < 0) m_SeekPosition = 0;
                if (m_SeekPosition >= m_Memo.Length) return "";
                int startpos = m_SeekPosition;
                //查找标记开始的位置
                while (startpos < m_Memo.Length && m_Memo.ElementAt(startpos) != '<')
                {
                    startpos++;
                }
                if (startpos >= m_Memo.Length) return "";
                int endpos = startpos + 1;
                //查找标记结束的位置，注意反引号里面可能有大于小于号。
                while (endpos < m_Memo.Length && m_Memo.ElementAt(endpos) != '>')
                {
                    endpos++;
                    if (endpos < m_Memo.Length && m_Memo.ElementAt(endpos) == '\'')
                    {
                        endpos++;
                        while (endpos < m_Memo.Length && m_Memo.ElementAt(endpos) != '\'') endpos++;
                    }
                    if (endpos < m_Memo.Length && m_Memo.ElementAt(endpos) == '\"')
                    {
                        endpos++;
                        while (endpos < m_Memo.Length && m_Memo.ElementAt(endpos) != '\"') endpos++;
                    }
                }
                // If no "<" or no closing ">" is found, the result is "" and the cursor stays
                // where it was.
                if (endpos >= m_Memo.Length) return "";

                m_SeekPosition = endpos + 1;
                if (endpos > -1 && startpos < endpos)
                {
                    return m_Memo.Substring(startpos, endpos - startpos + 1).Trim();
                }
                else
                {
                    return "";
                }
            }
        }
        /// <summary>
        /// Uses the same scan as GetElement, but skips only single-quoted runs and leaves
        /// m_SeekPosition unchanged. Calling it repeatedly therefore gives the same tag each time.
        /// </summary>
        public string GetNextElement
        {
            get
            {
                //查找下一个元素但不设置游标
                if (m_SeekPosition < 0) m_SeekPosition = 0;
                if (m_SeekPosition >= m_Memo.Length) return "";
                int startpos = m_SeekPosition;
                //查找标记开始的位置
                while (startpos < m_Memo.Length && m_Memo.ElementAt(startpos) != '<')
                {
                    startpos++;
                }
                if (startpos >= m_Memo.Length) return "";
                int endpos = startpos + 1;
                //查找标记结束的位置，注意反引号里面可能有大于小于号。
                while (endpos < m_Memo.Length && m_Memo.ElementAt(endpos) != '>')
                {
                    endpos++;
                    if (endpos < m_Memo.Length && m_Memo.ElementAt(endpos) == '\'')
                    {
                        endpos++;
                        while (endpos < m_Memo.Length && m_Memo.ElementAt(endpos) != '\'') endpos++;
                    }
                }
                if (endpos >= m_Memo.Length) return "";
                if (startpos < endpos)
                {
                    return m_Memo.Substring(startpos, endpos - startpos + 1).Trim();
                }
                else
                {
                    return "";
                }
            }
        }
        public int SeekPosition
        {
            get { return this.m_SeekPosition; }
        }
        public void Reset()
        {
            this.m_SeekPosition = 0;
        }
    }
    /// <summary>The keys of a dict; Keys("name") gives the key of that name or null.</summary>
    public class plistKeyList : List<plistKey>
    {
        /// <summary>
        /// List.Find returns the first key whose name matches exactly (case-sensitive), or null if
        /// there is none. When names are duplicated, the earliest added wins.
        /// </summary>
        public plistKey this[string name]
        {
            get { return Find(k => k.Name == name); }
        }
    }
    public class plistKey
    {
        private string m_Name = "";
        private string m_Value = "";
        public string Name
        {
            get { return m_Name; }
            set { m_Name = value; }
        }
        public string Value
        {
            get { return m_Value; }
            set { m_Value = value; }
        }
    }
}
