/*
 * A format exception that carries details about a failing formula: the formula text, the function
 * name, and the offending parameter with its index. These extra values survive serialization
 * because GetObjectData writes them under fixed keys and the protected constructor reads the same
 * keys back.
 */
using System;
using System.Text;
using System.Runtime.Serialization;

namespace WellaBex.Excel.Reporting {
    [Serializable]
    public class FormulaException : FormatException {
        /// <summary>
        /// Setters are internal, so the public constructors leave these null or zero until code in
        /// this assembly fills them.
        /// </summary>
        public string Formula { get; internal set; }
        public string FunctionName { get; internal set; }
        public string Parameter { get; internal set; }
        public int ParameterIndex { get; internal set; }

        public FormulaException() : base() {}

        public FormulaException(string message) : base(message) {}

        public FormulaException(string message, Exception ex) : base(message, ex) { }
        
        /// <summary>
        /// Key names must match those written in GetObjectData, since a missing key makes GetString
        /// and GetInt32 throw.
        /// </summary>
        protected FormulaException(SerializationInfo info, StreamingContext context) : base(info, context) {
            this.Formula = info.GetString("Formula");
            this.FunctionName = info.GetString("FunctionName");
            this.Parameter = info.GetString("Parameter");
            this.ParameterIndex = info.GetInt32("ParameterIndex");
        }

        public override void GetObjectData(SerializationInfo info, StreamingContext context) {
            base.GetObjectData(info, context);
            info.AddValue("Formula", this.Formula);
            info.AddValue("FunctionName", this.FunctionName);
            info.AddValue("Parameter", this.Parameter);
            info.AddValue("ParameterIndex", this.ParameterIndex);
        }
        
    }
}
