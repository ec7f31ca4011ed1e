/*
 * Keeps items reachable both by a case-insensitive string key and by insertion position, by
 * storing each item in a dictionary keyed on the lowercased key and in a parallel list. It also
 * declares the set of modes a window can operate in.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Security.Cryptography;
using System.Drawing.Imaging;

using System.Net.Mime;
using System.Security.Cryptography.X509Certificates;

namespace InvPost
{
    public class FitsCollection<T>
    {
        /// <summary>
        /// Every key is lowered before it is used here, so "Abc" and "abc" reach the same entry.
        /// </summary>
        private Dictionary<string, T> _dict;
        /// <summary>
        /// Items are kept in the order they were first added; Count and the integer indexer read
        /// this list.
        /// </summary>
        private List<T> _list;

        public FitsCollection()
        {
            this._dict = new Dictionary<string, T>();
            this._list = new List<T>();
        }

        /// <summary>清除集合資料</summary>
        public void Clear()
        {
            this._dict.Clear();
            this._list.Clear();
        }

        /// <summary>存取集合物件</summary>
        /// <param name="psKey">索引鍵</param>
        public T this[string psKey]
        {
            get
            {
                // A missing key yields default(T) rather than throwing, while a null key throws on
                // ToLower.
                psKey = psKey.ToLower();
                if (_dict.ContainsKey(psKey))
                {
                    return this._dict[psKey];
                }
                return default(T);
            }

            set
            {
                psKey = psKey.ToLower();
                if (_dict.ContainsKey(psKey))
                {
                    this._dict[psKey] = value;
                }
                else
                {
                    // A new key goes through AddItem, so the item is appended to both stores.
                    AddItem(psKey, ref value);
                }
            }
        }

        /// <summary>取得集合物件</summary>
        /// <param name="piIndex">索引值</param>
        public T this[int piIndex]
        {
            get
            {
                // Out-of-range positions, negatives included, return default(T) instead of
                // throwing.
                if (piIndex < 0 || piIndex >= this._list.Count)
                {
                    return default(T);
                }
                return this._list[piIndex];
            }
        }

        public void AddItem(string psKey, ref T pItem)
        {
            psKey = psKey.ToLower();
            // A duplicate key, compared after lowering, is ignored, so the first item added stays
            // and the list gains no second copy.
            if (!_dict.ContainsKey(psKey))
            {
                _dict.Add(psKey, pItem);
                _list.Add(pItem);
            }
        }

        /// <summary>取得索引值集合</summary>
        public Dictionary<string, T>.KeyCollection Keys
        {
            get { return this._dict.Keys; }
        }

        /// <summary>取得集合數目</summary>
        public int Count
        {
            get { return this._list.Count; }
        }

        /// <summary>檢查索引值是否存在</summary>
        /// <param name="psKey">索引鍵</param>
        public bool ContainsKey(string psKey)
        {
            // The key is lowered to match how keys were stored.
            return _dict.ContainsKey(psKey.ToLower());
        }
    }

    //視窗的操作模式列舉
    public enum FormMode
    {
        AddNew,
        Update,
        Delete,
        Browse,
        Print,
        Init
    }
}
