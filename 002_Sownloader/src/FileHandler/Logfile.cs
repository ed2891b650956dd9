using System;
using System.IO;

namespace Sownloader.FileHandler {
	internal class Logfile {
		/// <summary>
		/// The log always sits in the program's base directory, so writing needs access to that
		/// folder.
		/// </summary>
		private string logfile_path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sownloader.log");


		/// <summary>
		/// Create the *Logfile* instance by creating a path for the 
		/// *Logfile* instance and creating a physical file in the program path.
		/// The function will create a logfile or when it already been excuted the 
		/// function won't create a logfile.
		/// </summary>
		public Logfile() {
			// When the "sownloader.log" file doesn't exist, it will create
			// the file when the function has been called.
			if (!File.Exists(logfile_path)) {
				// Only IOException is caught, so other failures in creating the file still escape
				// the constructor.
				try {
					// Create the file by using the "File.Create" function.
					// Make sure the file stream has been closed and disposed.
					var filestream = File.Create(logfile_path);
					filestream.Close();
					filestream.Dispose();

					// Write down the creation log by using the "File.AppendAllText" function.
					File.AppendAllText(logfile_path, "[INFORMATION - " + DateTime.Now + "] Created logfile");
				} catch (IOException) {
					// Display write log fail information on console.
					Console.WriteLine("Unable to create logfile");
				}
			}
		}

		/// <summary>
		/// Write log into logfile by giving informations about the status of the 
		/// software.
		/// </summary>
		/// <param name="message">The message that needs to be written into the log.</param>
		/// <param name="loglevel">The level of the message.</param>
		public void WriteLog(string message, LOGLEVEL loglevel) {
			// Set output as current system newline format.
			string output = Environment.NewLine;

			// An enum value outside the three named levels adds no tag, leaving only the timestamp
			// and "] " after the newline.
			switch (loglevel) {
				case LOGLEVEL.ERROR: output += "[ERROR - "; break;
				case LOGLEVEL.INFORMATION: output += "[INFORMATION - "; break;
				case LOGLEVEL.WARNING: output += "[WARNING - "; break;
			}

			// Write log with its level and message.
			output += (DateTime.Now + "] " + message);
			// Each entry starts with a newline rather than ending with one, so the creation line
			// written without a newline still gets its own line and the file never ends with a
			// blank line.
			File.AppendAllText(logfile_path, output);
		}

		/// <summary>
		/// Writes an information entry: the form in which the Visual Basic code calls the log.
		/// </summary>
		public void TaskMessage(string message) { WriteLog(message, LOGLEVEL.INFORMATION); }

		public enum LOGLEVEL { ERROR, INFORMATION, WARNING }
	}
}
