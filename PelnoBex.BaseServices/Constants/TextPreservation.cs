using System;
using System.Collections;

namespace PelnoBex.BaseServices
{
	/// <summary>
	/// The preserved regions of generated files. A region is written between a start and an
	/// end marker line in the comment form of the output file's language; text a user put between the markers
	/// of an existing file is read back and written again when the file is generated anew.
	/// </summary>
	public class TextPreservation
	{
		private const string RegionStart = "PelnoBex preserved region begin: ";
		private const string RegionEnd = "PelnoBex preserved region end: ";

		private TextPreservation()
		{
		}

		/// <summary>
		/// Returns the region for the tag: its start marker line, the preserved text (empty when none was
		/// read) and its end marker, with no line break after the end marker.
		/// </summary>
		public static string CodePreservationRegion(string RegionTag, string Extension, SortedList PreservedRegionList)
		{
			string Preserved = "";
			if (PreservedRegionList != null && PreservedRegionList.ContainsKey(RegionTag))
			{
				Preserved = (string)PreservedRegionList[RegionTag];
			}
			return Marker(RegionStart, RegionTag, Extension) + Environment.NewLine + Preserved + Marker(RegionEnd, RegionTag, Extension);
		}

		/// <summary>
		/// Reads every region of the file contents into the list, keyed by its tag.
		/// </summary>
		public static void LoadPreservedRegionSection(string FileContents, string Extension, SortedList PreservedRegionList)
		{
			if (FileContents == null || PreservedRegionList == null)
			{
				return;
			}
			string StartText = Marker(RegionStart, "", Extension);
			int Pos = FileContents.IndexOf(StartText);
			while (Pos != -1)
			{
				int TagStart = Pos + StartText.Length;
				int LineEnd = FileContents.IndexOf('\n', TagStart);
				if (LineEnd == -1)
				{
					return;
				}
				string Tag = FileContents.Substring(TagStart, LineEnd - TagStart).TrimEnd('\r');
				string Suffix = CommentSuffix(Extension);
				if (Suffix.Length != 0 && Tag.EndsWith(Suffix))
				{
					Tag = Tag.Substring(0, Tag.Length - Suffix.Length);
				}
				string EndText = Marker(RegionEnd, Tag, Extension);
				int EndPos = FileContents.IndexOf(EndText, LineEnd + 1);
				if (EndPos == -1)
				{
					return;
				}
				PreservedRegionList[Tag] = FileContents.Substring(LineEnd + 1, EndPos - LineEnd - 1);
				Pos = FileContents.IndexOf(StartText, EndPos + EndText.Length);
			}
		}

		private static string Marker(string Kind, string RegionTag, string Extension)
		{
			string Text = CommentPrefix(Extension) + Kind + RegionTag;
			return RegionTag.Length == 0 ? Text : Text + CommentSuffix(Extension);
		}

		private static string CommentPrefix(string Extension)
		{
			switch ((Extension ?? "").ToLower())
			{
				case "vb":
					return "' ";
				case "sql":
					return "-- ";
				case "aspx":
				case "ascx":
				case "asax":
				case "master":
				case "htm":
				case "html":
				case "xml":
				case "config":
				case "sitemap":
					return "<!-- ";
				default:
					return "// ";
			}
		}

		private static string CommentSuffix(string Extension)
		{
			return CommentPrefix(Extension) == "<!-- " ? " -->" : "";
		}
	}
}
