using System;
using System.IO;

namespace TransferStudio
{
	/// <summary>
	/// Writes one LogRecord of XML a call, property access or event to a text writer.
	/// </summary>
	public class Logger
	{
		private TextWriter writer;

		public Logger(TextWriter writer)
		{
			this.writer = writer;
		}

		public void LogCall(string id, string method)
		{
			LogCall(id, method, new object[0]);
		}

		/// <summary>
		/// nameValuePairs holds name, value, name, value ...
		/// </summary>
		public void LogCall(string id, string method, object[] nameValuePairs)
		{
			LogRecord record = new LogRecord(id, "call", method);
			for (int i = 0; i + 1 < nameValuePairs.Length; i += 2)
			{
				record.Add(nameValuePairs[i].ToString(), nameValuePairs[i + 1]);
			}
			Write(record);
		}

		public void LogEvent(string id, string name)
		{
			Write(new LogRecord(id, "event", name));
		}

		public void LogGet(string id, string property, object value)
		{
			LogRecord record = new LogRecord(id, "get", property);
			record.Add("value", value);
			Write(record);
		}

		public void LogSet(string id, string property, object value)
		{
			LogRecord record = new LogRecord(id, "set", property);
			record.Add("value", value);
			Write(record);
		}

		private void Write(LogRecord record)
		{
			lock (writer)
			{
				writer.WriteLine(record.ToString());
				writer.Flush();
			}
		}
	}
}
