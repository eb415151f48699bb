/*
 * Keeps one remote file's listing attributes (permission, owner, group, modification time, size)
 * in a CacheItemBase whose lifetime in seconds is given to the constructor. SetData stores a full
 * set of values and then calls the base Refresh. SetModified replaces only the time and marks it
 * as known. ResetCache clears that mark before the base reset, so the next reader queries the time
 * again.
 */
using System;
using Ftp.PathString;
using MELVALOR.Net;
using MELVALOR.IO;


namespace Ftp.IO.Cache
{
    /// <summary>
    /// ファイル情報のキャッシュです。
    /// </summary>
    internal class CachedFileEntry : CacheItemBase
    {
        private Permission permission;
        private string owner;
        private string group;
        private DateTime modified;
        private long size;

        /// <summary>
        /// ファイルサイズを取得します。
        /// </summary>
        public long Size
        {
            get
            {
                return size;
            }
        }

        /// <summary>
        /// ファイル部分の最後を更新した日付を返します。
        /// </summary>
        public DateTime Modified
        {
            get
            {
                return modified;
            }
        }

        /// <summary>
        /// <see cref="MELVALOR.IO.Permission"/>で表わされた、
        /// Unix型のファイルパーミッションです。
        /// </summary>
        public Permission Permission
        {
            get
            {
                return permission;
            }
        }

        /// <summary>
        /// True only after SetModified has run, and false again after ResetCache. SetData does not
        /// change this flag.
        /// </summary>
        private bool isDateKnown;
        internal bool IsDateKnown
        {
            get
            {
                return isDateKnown;
            }
        }

        /// <summary>
        /// CachedFileEntryクラスのインスタンスを初期化します
        /// </summary>
        public CachedFileEntry (int maxLiveSecond)
            : base(maxLiveSecond)
        {
        }

        public void SetData(Permission permission, string owner, string group, DateTime modified, long size)
        {
            // permission.Clone() is read first, so a null permission throws here before any field
            // is assigned.
            this.permission = permission.Clone();

            this.owner = owner;
            this.group = group;
            this.modified = modified;
            this.size = size;

            // Refresh runs only after all five fields hold the new values.
            Refresh();
        }

        public override void ResetCache()
        {
            isDateKnown = false;
            base.ResetCache();
        }

        /// <summary>
        /// This does not call Refresh, so the entry's lifetime is left as it was.
        /// </summary>
        internal void SetModified(DateTime time)
        {
            isDateKnown = true;

            modified = time;
        }
    }
}
