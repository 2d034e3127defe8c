using log4net;
using log4net.Appender;
using log4net.Config;
using log4net.Layout;
using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Collections.Generic;

namespace Common.Utilities {
	/// <summary>
	/// Summary description for Logfile.
	/// supports a one-line-cache
	/// </summary>
	public class Logfile {
		//do not use constructor to create this-Object! Use this.create()
		
		static Logfile logfile=null;
		
		public static Logfile instance() {
			if(logfile==null)create(null, false, false, false);
			return logfile;
		}
		public static Logfile create(StreamWriter _file, bool _flushEachLine, bool _enable, bool _timeStamp) {
			if(logfile==null)logfile=new Logfile(_file, _flushEachLine, _enable, _timeStamp);
			return logfile;
		}
		
		//not really efficiently, but it's only for
		//performance impact estimation
		static private string TABS="\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t\t";
		
		private string s="";
		public List<Exception> exceptions=new List<Exception>();
		// Cache for write without line end, e.g. result of function
		private StringBuilder oneLineCache = new StringBuilder();

		private TextWriter original_file;
		private ILog logger;
		private bool flushEachLine;
		private bool enable;
		private bool timeStamp;

		private DateTime currentTime;
		
		private Logfile(StreamWriter _file, bool _flushEachLine, bool _enable, bool _timeStamp) {
			TextWriterAppender appender=new TextWriterAppender();
			appender.Writer=_file;
			//create a new PatternLayout with conversion pattern, example:
			// message - 14:02:13,282 [WorkerThread1]
			//
			// add a time to every message, to ensure it can not suppressed
			// because of identiy value this parameter has to be the last,
			// and not an ODR('a')
			ILayout layout = new PatternLayout("%-125message - %date{HH:mm:ss,fff} [%thread]%newline ");
			appender.Layout=layout;
			appender.ActivateOptions();
			BasicConfigurator.Configure(appender);
			logger=LogManager.GetLogger(MethodInfo.GetCurrentMethod().DeclaringType);
			
			original_file=_file;
			flushEachLine=_flushEachLine;
			enable=_enable;
			timeStamp=_timeStamp;
			currentTime=DateTime.Now;
			try {
				if (enable) {
					writeLineImpl("########################################################################");
					writeLineImpl("Logfile");
					writeLineImpl("");
					writeLineImpl("Start at:           "+DateTime.Now.ToLocalTime().ToLongDateString()+
						" "+DateTime.Now.ToLocalTime().ToLongTimeString());
					writeLineImpl("Logfile Properties: flushEachLine=" +flushEachLine+" timestamp="+timeStamp);
					writeLineImpl("OS Version:         "+Environment.OSVersion);
					writeLineImpl(".NET Version:       "+Environment.Version);
					writeLineImpl("Machine Name:       "+Environment.MachineName);
					writeLineImpl("User Name:          "+Environment.UserName);
					writeLineImpl("CommandLine:        "+Environment.CommandLine);
					writeLineImpl("Memory:             "+Environment.WorkingSet);
					writeLineImpl("Current Directory:  "+Environment.CurrentDirectory);
					writeLineImpl("Assemply Directory: "+Assembly.GetExecutingAssembly().CodeBase);
					writeLineImpl("Current Thread:     "+Thread.CurrentThread.Name+
						" Priority:"+Thread.CurrentThread.Priority+
						" ApartmentState:"+Thread.CurrentThread.GetApartmentState()+
						" UICulture:"+Thread.CurrentThread.CurrentUICulture.Name);
					writeLineImpl(
						"########################################################################");
					flushImpl();
					writeLineImpl("");
				}
			}
			catch { } //Don't exception yet, we will send some later...
		}
		public void manualLogfileClose() {
			if (enable) {
				writeLineImpl("########################################################################");
				writeLineImpl("Manual Logfile Close");
				writeLineImpl(
					"########################################################################");
				enable=false;
				flushImpl();
				closeImpl();
			}
		}
		StringBuilder doCache;
		/// <summary>
		/// activates the storing of the . means instead of printing "." the string will be stored,
		/// but only visible at the disableStringMode()-call
		/// </summary>
		public void enableStringMode() {
			if(enable && doCache==null) {
				doCache=new StringBuilder();
			}
		}
		/// <summary>
		/// stops the string-mode der allow regular logging again, but the lines were store between
		/// receives them in any case..!
		/// </summary>
		/// <returns></returns>
		public string disableStringMode() {
			string s="!!!!!!!!!!!!!!!!!! Error !!!!!!!!!!!!!!!!!!";
			if(enable && doCache!=null) {
				s=doCache.ToString();
				doCache=null;
			}
			return s;
		}

		/// <summary>
		/// Get Status of the logging <br>
		/// Does not say anything about the real status of the file
		/// </summary>
		/// <returns>: True if enabled</returns>
		public bool isEnabled() {
			return enable;
		}

		public void WriteTopic(string s) {
			if (enable) {
				writeLineImpl("-----------------------------------------");
				writeLineImpl(s);
				writeLineImpl("-----------------------------------------");
				flush();
			}
		}
		public void WriteLine(string s) {
			if (enable) {
				allowNewLine(s+"\n");
				flush();
			}
		}
		public void Write(string s) {
			if (enable) {
				allowNewLine(s);
				flush();
			}
		}
		private void allowNewLine(string s) {
			// do not lose cache or force new line
			string[] parts=s.Split('\n');
			int i=0;
			for(i=0; i<parts.Length-1; i++) {
				writeLineImpl(parts[i]);
			}
			writeImpl(parts[i]);
		}
		public void flushFile() {
			if (enable) flushImpl();
		}
		//writes call stack of given exception(should be used in all catch-blocks to assist debugging)
		public void exception(Exception ex) {
			if (enable) {
				StringBuilder sb=new StringBuilder();
				sb.Append("!!!!!!!!!!!!!!!!!!!!!!!!!!!EXCEPTION!!!!!!!!!!!!!!!!!!!!!!!!!!!!!"+"\n");
				sb.Append(ex.ToString()+"\n");
				if(System.Threading.Thread.CurrentThread.Name!=null)
					sb.Append(System.Threading.Thread.CurrentThread.Name+"\n");
				sb.Append(ex.TargetSite+"\n");
				sb.Append(ex.Source+"\n");
				if(ex.InnerException!=null) sb.Append(ex.InnerException.ToString()+"\n");
				sb.Append("Stacktrace: "+new StackTrace(true).ToString()+"\n");
				sb.Append("!!!!!!!!!!!!!!!!!!!!!!!!!!!EXCEPTION!!!!!!!!!!!!!!!!!!!!!!!!!!!!!"+"\n");
				sb.Append("" + "\n");
				writeLineImpl(sb.ToString());
				flushImpl();
				exceptions.Add(ex);
			}
		}
		public string getExceptions() {
			string result=null;
			if(enable) {
				flushImpl();
				if(exceptions.Count>0) {
					result="Exceptions occured: \n";
					for(int i=0; i<exceptions.Count; i++) {
						result=result+i+": "+exceptions[i].Message+" "+exceptions[i].GetType().Name+"\n";
					}
					exceptions.Clear();
				}
			}
			return result;
		}

		~Logfile() {
			try {
				if (enable) {
					writeLineImpl("########################################################################");
					writeLineImpl("Regular Logfile Close");
					writeLineImpl("########################################################################");
				    closeImpl();
				}
			}
			catch { }
		}
		
		private void flush() {
			if (flushEachLine) flushImpl();
		}

		private void NOT_USED_writeTimeStamp(int charCount) {//for performance impact estimations
			if(timeStamp) {
				// if our current charCount wont fit into the next line, fill it up
				// look at the static line way above, too see what does will do
				// depends on how your compiler converts a Substring in memory
				int complement=15-charCount/8;
				if(complement>0) writeImpl(TABS.Substring(0, complement));
				writeImpl(" - "+DateTime.Now.Subtract(currentTime));
			}
		}
		private void writeBuildInformations() {
			try {
				string myExe=Assembly.GetExecutingAssembly().GetName().CodeBase;
				myExe=myExe.Replace("file:///", string.Empty);
				myExe=myExe.Replace("/", @"\");
				FileInfo myInfo=new FileInfo(myExe);
				DateTime buildDate=myInfo.LastWriteTime;
			} catch {}
		}
		//
		//Cache management
		//
		//not really a StringBuilder. just cached toString-Function-Values
		
		private void writeImpl(string s) {
			if(doCache!=null) { doCache.Append(s); return; }
			oneLineCache.Append(s);
		}
		private void writeLineImpl(string s) {
			if(doCache!=null) { doCache.Append(s+"\n"); return; }
			// add lines grouped in one line (for time stamps and stuff)
			if (oneLineCache.Length>0) {
				s=oneLineCache.ToString()+s;
				oneLineCache=new StringBuilder();
			}
			logger.Info(s);
		}
		private void flushImpl() {
			original_file.Flush();
		}
		private void closeImpl() {
			LogManager.Shutdown();
			original_file.Close();
		}
	}
}
