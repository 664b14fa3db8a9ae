#region Using directives

using System;
using System.Data;

using WellaBex;
using WellaBex.CommonData.DataFactory;
using System.Linq;
using System.Collections.Generic;

#endregion

namespace WellaBex.CommonData
{
    /// <summary>
    /// Immutable pairing of a common object with its audit info. Either one may be null.
    /// </summary>
    public class ObjectWrapper<T> : IObjectWrapper<T>
        where T : class, IHasId
    {
        readonly T value;
        readonly IHasAuditInfo auditInfo;

        /// <summary>
        /// Initializes a new instance of the <see cref="ObjectWrapper&lt;T&gt;"/> class.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <param name="auditInfo">The audit info.</param>
        public ObjectWrapper(T value, IHasAuditInfo auditInfo)
        {
            this.value = value;
            this.auditInfo = auditInfo;
        }

        #region IObjectWrapper<T> Members

        public T CommonObject
        {
            get { return value; }
        }

        public IHasAuditInfo AuditInfo
        {
            get { return auditInfo; }
        }

        #endregion
    }

    /// <summary>
    /// Skip/take paging. A zero or negative value leaves that step out, so default(PagingInfo)
    /// returns every record.
    /// </summary>
    [Serializable]
    public struct PagingInfo
    {
        public int SkipRecords { get; set; }

        public int MaxRecords { get; set; }

        /// <summary>
        /// Gets a value indicating whether this instance has value.
        /// </summary>
        /// <value><c>true</c> if this instance has value; otherwise, <c>false</c>.</value>
        public bool HasValue
        {
            get
            {
                // True when either limit is positive, meaning Apply will actually change the
                // sequence.
                return SkipRecords > 0 || MaxRecords > 0;
            }
        }

        /// <summary>
        /// Applies the specified source.
        /// </summary>
        /// <param name="source">The source.</param>
        public IQueryable<T> Apply<T>(IQueryable<T> source)
        {
            var result = source;

            // Skip must run before Take, so that a page is MaxRecords records starting after
            // SkipRecords. For example, skip 20 and take 10 returns items 21 to 30.
            if (SkipRecords > 0)
                result = result.Skip(SkipRecords);

            if (MaxRecords > 0)
                result = result.Take(MaxRecords);

            return result;
        }

        /// <summary>
        /// Applies the specified source.
        /// </summary>
        /// <param name="source">The source.</param>
        public IEnumerable<T> Apply<T>(IEnumerable<T> source)
        {
            // Lazy LINQ: nothing is enumerated until the caller iterates the result.
            var result = source;

            if (SkipRecords > 0)
                result = result.Skip(SkipRecords);

            if (MaxRecords > 0)
                result = result.Take(MaxRecords);

            return result;
        }
    }

    /// <summary>
    /// Null-propagating helpers that convert between common objects and their wrappers.
    /// </summary>
    public static class ObjectWrapperExtensions
    {
        /// <summary>
        /// Wraps the common.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <param name="auditInfo">The audit info.</param>
        public static ObjectWrapper<T> WrapCommon<T>(this T value, IHasAuditInfo auditInfo)
            where T : class, IHasId
        {
            // A null value gives a null wrapper rather than a wrapper around null.
            if (value != null)
                return new ObjectWrapper<T>(value, auditInfo);

            return null;
        }

        /// <summary>
        /// Wraps the common.
        /// </summary>
        /// <param name="value">The value.</param>
        public static ObjectWrapper<T> WrapCommon<T>(this T value)
            where T : class, IHasId
        {
            if (value != null)
                return new ObjectWrapper<T>(value, null);

            return null;
        }

        /// <summary>
        /// Wraps the common.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <param name="dataRecord">The data record.</param>
        /// <returns>ObjectWrapper.</returns>
        public static ObjectWrapper<T> WrapCommon<T>(this T value, IDataRecord dataRecord)
            where T : class, IHasId
        {
            // Audit info is read from the record only when a record is given. Otherwise it is
            // null.
            if (value != null)
                return new ObjectWrapper<T>(value, dataRecord == null ? null : AuditInfo.FromDataRecord(dataRecord));

            return null;
        }

        /// <summary>
        /// Unwraps the specified wrapper.
        /// </summary>
        /// <param name="wrapper">The wrapper.</param>
        public static T Unwrap<T>(this IObjectWrapper<T> wrapper)
            where T : class, IHasId
        {
            // A null wrapper unwraps to null.
            if (wrapper != null)
                return wrapper.CommonObject;

            return null;
        }
    }
}
