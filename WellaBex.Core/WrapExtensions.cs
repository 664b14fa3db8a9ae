/*
 * Extension helpers for XML serialization of objects and for wrapping disposable objects and
 * streams. ToXml serializes through a StringWriter and an XmlWriter, both held in holders from
 * Wrap so they are disposed on leaving the block, and DeserializeDataFromXml reads an object back
 * from a string. ToReader turns a stream into a StreamReader and disposes the stream if that
 * fails.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Security.Cryptography.X509Certificates;
using System.Xml;
using System.Xml.Serialization;

namespace WellaBex
{
    public static class WrapExtensions
    {
        #region Complex Object Handling

        /// <summary>
        /// Lazily wraps each element in a FormattableWrapper as the sequence is enumerated.
        /// </summary>
        public static IEnumerable<IFormattable> AsFormattable<T>(this IEnumerable<T> source)
            where T : IComparable<T>
        {
            return source.Select(a => (IFormattable) new FormattableWrapper<T>(a));
        }

        /// <summary>
        /// Null or empty input yields default(T); otherwise any deserialization failure is rethrown
        /// as InvalidOperationException carrying the XML text and the inner exception.
        /// </summary>
        public static T DeserializeDataFromXml<T>(this string xmlData)
        {
            if (!String.IsNullOrEmpty(xmlData))
            {
                XmlSerializer ser = new XmlSerializer(typeof (T));

                using (StringReader reader = new StringReader(xmlData))
                {
                    try
                    {
                        return (T) ser.Deserialize(reader);
                    }
                    catch (Exception ex)
                    {
                        throw new InvalidOperationException(
                            "Unable to deserialize object from" + Environment.NewLine + xmlData, ex);
                    }
                }
            }
            return default(T);
        }

        /// <summary>
        /// Null data gives null rather than an empty document. The output has no XML declaration,
        /// and the StringWriter uses the invariant culture.
        /// </summary>
        public static string ToXml<T>(this T data)
        {
            if (data == null)
            {
                return null;
            }

            XmlSerializer ser = new XmlSerializer(typeof(T));
            XmlWriterSettings settings = new XmlWriterSettings { OmitXmlDeclaration = true };

            using (var dHolder = new StringWriter(CultureInfo.InvariantCulture).Wrap())
            using (var dXml = dHolder.Wrap(x => XmlWriter.Create(x, settings)))
            {
                ser.Serialize(dXml.Source, data);
                // The text is read from the StringWriter before the using blocks dispose the
                // writers.
                return dHolder.Source.ToString();
            }
        }

        #endregion

        public static StreamHolder WrapStream<T>(this T source)
            where T : Stream
        {
            // A null stream gives null rather than a holder.
            return source == null ? null : new StreamHolder(source);
        }
        
        public static DisposableHolder<T> Wrap<T>(this T source)
            where T : class, IDisposable
        {
            // Unlike WrapStream, this makes no null check.
            return new DisposableHolder<T>(source);
        }
 
        #region Dispose Wrapper

        /// <summary>
        /// Returns null for a null stream instead of throwing.
        /// </summary>
        internal static StreamReader CoreToReader(Stream source)
        {
            if (source == null)
            {
                return null;
            }
            return new StreamReader(source);
        }

        /// <summary>
        /// If building the reader throws, the stream is disposed before the exception is rethrown,
        /// so a failed call does not leave the stream open.
        /// </summary>
        public static StreamReader ToReader(this Stream source)
        {
            try
            {
                return CoreToReader(source);
            }
            catch
            {
                if (source != null)
                {
                    source.Dispose();
                }
                throw;
            }
        }

        #endregion
    }

}
