/*
 * Carries the data for a drop onto a folder: the provider of the dragged objects and the target
 * folder. Both values are fixed at construction and are only read afterwards.
 */
using System;
using WellaBex.LocalDb;
using WellaBex.Application;

namespace WellaBex.WinControls.JanusControls
{
    public class BizDropEventArgs : EventArgs
    {
        private IDragDropObjectsProvider _provider;
        public IDragDropObjectsProvider Provider
        {
            get { return _provider; }
        }

        private FolderInfo _folder;
        public FolderInfo Folder
        {
            get { return _folder; }
        }

        /// <summary>
        /// The constructor is internal, so only code in this assembly can raise the event with
        /// these arguments. Either argument may be null, because nothing checks them.
        /// </summary>
        internal BizDropEventArgs(IDragDropObjectsProvider provider, FolderInfo folder)
        {
            _provider = provider;
            _folder = folder;
        }
    }
}
