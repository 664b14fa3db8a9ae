/*
 * Defines the contract for disposable export engines that load a template file, merge grouped data
 * into it and expose a file path; IFieldSource describes a tree of known field names.
 */
namespace WellaBex.Excel.Reporting {
	using System;
	using System.Collections.Generic;
	
	public enum MergeMode {
		Normal = 0,
		Worksheet = 1,
	}
	
	public interface IFieldSource {
		IEnumerable<String> KnownFieldNames { get; }
		IEnumerable<IFieldSource> Children { get; }
	}
	
	public interface IReportingExportEngine : IDisposable {
		void LoadTemplate(String sourcePath, String preferredFormat);
		
		String RequiredFileExtension { get; }
		
		void Merge(GroupLevel topLevel, DataInfo data);
		
		String FilePath {
			get;
			set;
		}
	}
}
