/*
 * Records insert, update and delete operations per table row, with rows keyed by Guid or int. It
 * loads them into DataTables built by a caller-supplied factory, and has a commit step plus a
 * check for uncommitted changes.
 */
using System;
using System.Data; 

namespace WellaBex.DataLayer
{
    public interface IDbUploadPacketService
    {
        bool Enabled { get; }
        void RegisterOperation(string tableName, Guid id, DataOperation operation, object sourceValue, object fieldContainer);
        void RegisterOperation(string tableName, int id, DataOperation operation, object sourceValue);
        int LoadData(string restrictTableName, Func<string, DataOperation, DataTable> tableFactory);
        void LoadDataCommitted();
        bool HasUncommittedChanges();
    }
}
