/*
 * Holds the options for sending email and the chosen contact, task and appointment folders, and
 * stores them as XML in the user's profile. Save, Load and DeleteSharedSettings all find the file
 * through GetPathToSharedSettings, so they agree on one location. The Lotus Notes choice lives in
 * a per-user registry value instead. Because UseLotusNotes is a public read/write property,
 * XmlSerializer reads the registry on Save and writes it again on Load.
 */
using System;
using System.IO;
using System.Xml.Serialization;
using Microsoft.Win32;

namespace WellaBex.Integration.Outlook
{
	public class SendEmailSettings
	{
		/// <summary>
		/// The account to use to send email
		/// </summary>
		public string SendUsingAccount { get; set; }

		/// <summary>
		/// The mode that determines how to use the account setting above
		/// </summary>
		public SendUsingAccountMode SendUsingAccountMode { get; set; }

		/// <summary>
		/// These initial values apply to a new object and to XML that lacks the element;
		/// XmlSerializer overwrites them with any stored value.
		/// </summary>
		public int WaitMillisecondsAfterSend = 1000;
		public int WaitMillisecondsAfterFailure = 1500;
		public int WaitMillisecondsBeforeSendReceive = 1000;

		public bool SaveBeforeSend;
		public bool MoveBeforeSend;

		public bool CreateItemsInOutbox { get; set; }

		/// <summary>
		/// A category name to filter on
		/// </summary>
		public string FilterCategory { get; set; }

		public bool DefineDefaultSaveFolder = true;

		public static string GetPathToSharedSettingsFolder()
		{
			// Unlike GetPathToSharedSettings, this uses a Settings subfolder and creates it when
			// it is absent.
			String appPath = Path.Combine(
				Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
				"WellaBex", "Settings");
			if (!Directory.Exists(appPath))
			{
				Directory.CreateDirectory(appPath);
			}
			return appPath;
		}

		private bool restrictSyncToCategory = true;
		public bool RestrictSyncToCategory
		{
			get
			{
				return restrictSyncToCategory;
			}
			set
			{
				restrictSyncToCategory = value;
			}
		}

		public bool MarkEmailWithCategory { get; set; }

		private const String REG_PATH = @"Software\WellaBex\Mail";
		private const String REG_VALUE_NAME = "EmailClient";
		private const String REG_VALUE_LOTUS = "LotusNotes\\WellaBex.LotusNotes.exe";

		public bool UseLotusNotes
		{
			get
			{
				using (var key = Registry.CurrentUser.OpenSubKey(REG_PATH))
				{
					// A missing key or a value that is not a string counts as not using Lotus
					// Notes.
					if (key != null)
						return String.Equals(key.GetValue(REG_VALUE_NAME) as String, REG_VALUE_LOTUS, StringComparison.InvariantCultureIgnoreCase);
				}
				return false;
			}
			set
			{
				var key = Registry.CurrentUser.OpenSubKey(REG_PATH, true);
				if (key == null)
				{
					// Turning the option off never creates the key; turning it on creates the key
					// when it is missing.
					if (value)
						key = Registry.CurrentUser.CreateSubKey(REG_PATH);
					else
						return;
				}

				using (key)
				{
					if (value)
					{
						if (!String.Equals(key.GetValue(REG_VALUE_NAME) as String, REG_VALUE_LOTUS, StringComparison.InvariantCultureIgnoreCase))
							key.SetValue(REG_VALUE_NAME, REG_VALUE_LOTUS, RegistryValueKind.String);
					}
					else
					{
						// Clears the value only while it names the Lotus Notes client, so a
						// setting for another client is left alone.
						if (String.Equals(key.GetValue(REG_VALUE_NAME) as String, REG_VALUE_LOTUS, StringComparison.InvariantCultureIgnoreCase))
							key.SetValue(REG_VALUE_NAME, "", RegistryValueKind.String);
					}
				}
			}
		}

		public string LotusNotesPassword { get; set; }
		public string LotusNotesDbName { get; set; }

		private static String GetPathToSharedSettings()
		{
			String programData = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "WellaBex");
			// Falls back to the local folder whenever the roaming file is absent, so a first Save
			// writes locally and later Loads read from there.
			if (!Directory.Exists(programData) || !File.Exists(Path.Combine(programData, "SendOutlookEmailSettings.xml")))
			{
				programData = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "WellaBex");
			}
			return Path.Combine(programData, "SendOutlookEmailSettings.xml");
		}

		/// <summary>
		/// Deletes the shared options for synchronization
		/// </summary>
		public static void DeleteSharedSettings()
		{
			String myPath = GetPathToSharedSettings();
			if (File.Exists(myPath))
			{
				File.Delete(myPath);
			}
		}

		public void Save()
		{
			String myPath = GetPathToSharedSettings();
			// File.Create truncates any existing file before the new XML is written.
			using (FileStream writer = File.Create(myPath))
			{
				XmlSerializer serializer = new XmlSerializer(typeof(SendEmailSettings));
				serializer.Serialize(writer, this);
			}
		}

		public static SendEmailSettings Load()
		{
			String myPath = GetPathToSharedSettings();
			if (File.Exists(myPath))
			{
				using (FileStream reader = File.Open(myPath, FileMode.Open))
				{
					XmlSerializer xmlser = new XmlSerializer(typeof(SendEmailSettings));
					return (SendEmailSettings)xmlser.Deserialize(reader);
				}
			}
			else
			{
				// Callers get null rather than default settings when no file exists.
				return null;
			}
		}

		public CustomFolderId ContactFolder { get; set; }
		public CustomFolderId TaskFolder { get; set; }
		public CustomFolderId AppointmentFolder { get; set; }
	}

	/// <summary>
	/// As a struct, each folder property is never null, so an unset folder still serializes as an
	/// element.
	/// </summary>
	public struct CustomFolderId
	{
		[XmlElement("EntryID")]
		public string EntryId { get; set; }
		[XmlElement("StoreID")]
		public string StoreId { get; set; }
		public string SelectedName { get; set; }
	}
}
