/*
 * Static string helpers for filtering and matching arrays, building comma lists, fixed-width
 * padding, keeping only digits and filling simple templates, plus a hand-built multipart file
 * upload. None of the methods share state, so they can be called in any order.
 */
using System;
using System.IO;
using System.Net;
using System.Text;
using System.Collections.Generic;
using System.Collections.Specialized;

namespace Common.Utilities {
	public class StringUtil {
		#region Utils String-Operations
		/// <summary>
		/// Keeps the original order and drops both null and zero-length entries, so an all-empty
		/// input gives an empty array.
		/// </summary>
		public static string[] deleteNullOrEmpty(string[] input) {
			List<string> result=new List<string>();
			for(int i=0; i<input.Length; i++) {
				string data=input[i];
				if(data!=null && data.Length>0)
					result.Add(data);
			}
			return result.ToArray();
		}
		
		/// <summary>
		/// Null input and null entries both count as empty, so a null input matches a null or empty
		/// entry; the comparison is ordinal and case-sensitive.
		/// </summary>
		public static bool EqualsAny(string input, string[] compareTo) {
			if(input==null) input="";
			for(int i=0; i<compareTo.Length; i++) {
				string current=compareTo[i];
				if(current==null) current="";
				if(input.Equals(current)) return true;
			}
			return false;
		}
		
		public static string notnull(string s) {
			if(s==null)return "";
			else return s;
		}
		/// <summary>
		/// Each add is prepended, so addCommaList("c", "b", "a") gives "a, b, c".
		/// </summary>
		public static string addCommaList(string s, string add1, string add2) {
			return addCommaList(addCommaList(s, add1), add2);
		}
		/// <summary>
		/// A null add leaves s unchanged; s itself must not be null, since Equals is called on it.
		/// </summary>
		public static string addCommaList(string s, string add) {
			if(add==null) return s;
			if(s.Equals("")) return add;
			else return add+", "+s;
		}
		public static string firstCharUpper(string name) {
			if(name.Length>0) return name.Substring(0,1).ToUpper()+name.Substring(1).ToLower();
			else return name;
		}
		/// <summary>
		/// Right-aligns within size chars: fixEnd("42", 5) gives "   42", and a longer string keeps
		/// its last chars, so fixEnd("abcdef", 3) gives "def".
		/// </summary>
		public static string fixEnd(string s, int size) {
			string full=(new string(' ', size))+s;
			return full.Substring(full.Length-size);
		}
		/// <summary>
		/// Left-aligns the same way: fix("ab", 4) gives "ab  " and fix("abcdef", 3) gives "abc".
		/// </summary>
		public static string fix(string s, int size) {
			string full=s+(new string(' ', size));
			return full.Substring(0, size);
		}
		//no-point-numbers
		public static string onlyNumber(string s) {
            // Only ASCII digits survive, so "1.5-2" becomes "152".
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
			for(int i=0; i<s.Length; i++) {
				switch(s[i]) {
					case '0': case '1': case '2': case '3': case '4':
					case '5': case '6': case '7': case '8': case '9': sb.Append(s[i]);
						break;
				}
			}
			return sb.ToString();
		}
		/// <summary>
		/// First drops or keeps optional sections, then substitutes $key$ markers. A section is
		/// "{", one skipped character, names joined by "+" up to "$", then text up to the first
		/// "}"; that text is kept only if every named value exists and is non-empty. Example:
		/// "{?a$Hi $a$}" with a="x" keeps "Hi $a$", which becomes "Hi x".
		/// </summary>
		public static string formatString(string format, Dictionary<string, string> values) {
			int i_start;
			while((i_start=format.IndexOf("{"))!=-1) {
				int i_mid=format.IndexOf("$", i_start+2);
				string val=format.Substring(i_start+2, i_mid-(i_start+2));
				string[] names=val.Split('+');
				bool nullval=false;
				for(int i=0; i<names.Length;i++) {
					string current;
					values.TryGetValue(names[i], out current);
					if(current==null || current.Length==0) nullval=true; 
				}
				int i_end=format.IndexOf("}", i_start+1);
				string content=format.Substring(i_mid+1, i_end-(i_mid+1));
				if(nullval) content="";
				format=format.Substring(0, i_start)+content+format.Substring(i_end+1);
			}
			//add parameters
			foreach(string key in values.Keys) {
				format=format.Replace("$"+key+"$", values[key]);
			}
			return format;
		}
		public static string UploadFileEx(string uploadfileName, string url,  string fileFormName, string contenttype, NameValueCollection querystring, CookieContainer cookies) { 
			if((fileFormName==null) ||fileFormName.Length==0) { 
				fileFormName="file"; 
			} 
			if((contenttype == null) ||contenttype.Length==0) { 
				contenttype = "application/octet-stream"; 
			} 
			// An empty collection still yields a lone "?", and each pair ends with "&".
			string querystrings = ""; 
			if(querystring != null) { 
				querystrings = "?"; 
				foreach(string fkey in querystring.Keys) { 
					querystrings += fkey + "=" + Uri.EscapeDataString(notnull(querystring.Get(fkey))) + "&"; 
				} 
			} 
			Uri postUrl = new Uri(url+querystrings); 
			// The boundary is the current tick count in hex, used both in the Content-Type header
			// and around the file part.
			string boundary = "----------" + DateTime.Now.Ticks.ToString("x"); 
			HttpWebRequest webrequest = (HttpWebRequest)System.Net.WebRequest.Create(postUrl); 
			webrequest.CookieContainer = cookies; 
			webrequest.ContentType = "multipart/form-data; boundary=" + boundary; 
			webrequest.Method="POST"; 
			StringBuilder sb = new StringBuilder(); 
			sb.Append("--"); 
			sb.Append(boundary); 
			sb.Append("\r\n"); 
			sb.Append("Content-Disposition: form-data; name=\""); 
			sb.Append(fileFormName); 
			sb.Append("\"; filename=\""); 
			sb.Append(Path.GetFileName(uploadfileName)); 
			sb.Append("\""); 
			sb.Append("\r\n"); 
			sb.Append("Content-Type: "); 
			sb.Append(contenttype); 
			sb.Append("\r\n"); 
			sb.Append("\r\n"); 
			string postHeader = sb.ToString(); 
			byte[] postHeaderBytes = Encoding.UTF8.GetBytes(postHeader); 
			// Build the trailing boundary string as a byte array 
			// ensuring the boundary appears on a line by itself 
			byte[] boundaryBytes =Encoding.ASCII.GetBytes("\r\n--" + boundary + "\r\n"); 
			using(FileStream fileStream = new FileStream(uploadfileName, 
				FileMode.Open, FileAccess.Read)) { 
				// The exact body length (header, file bytes, trailing boundary) is set before the
				// request stream is opened.
				long length = postHeaderBytes.Length + fileStream.Length + 
					boundaryBytes.Length; 
				webrequest.ContentLength = length; 
				using(Stream requestStream = webrequest.GetRequestStream()) { 
					// Write out our post header 
					requestStream.Write(postHeaderBytes, 0, postHeaderBytes.Length); 
					// Write out the file contents 
					byte[] buffer = new Byte[Math.Min(65536,(int)fileStream.Length)]; 
					int bytesRead = 0;
					while( (bytesRead = fileStream.Read(buffer, 0, buffer.Length)) != 0 ) 
						requestStream.Write(buffer, 0, bytesRead); 
					// Write out the trailing boundary 
					requestStream.Write(boundaryBytes, 0, boundaryBytes.Length); 
				} 
			} 
			using(WebResponse response = webrequest.GetResponse()) 
			using(Stream s = response.GetResponseStream()) 
			using(StreamReader sr = new StreamReader(s)) 
				return sr.ReadToEnd(); 
		} 
		#endregion
	}
}
