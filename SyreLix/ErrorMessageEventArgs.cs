/*
 * Carries one error report as immutable event data: a source object, message text, numeric error
 * code and Priority, set once in the constructor and exposed through read-only properties.
 */
using System;
using System.Runtime.InteropServices;
namespace SyreLix {
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class ErrorMessageEventArgs : EventArgs {
		readonly string mMessage;
		readonly object mSource;
		readonly Priority mPriority;
		readonly int mError;
		/// <summary>
		/// Arguments are stored unchecked, so Source and Message can be null.
		/// </summary>
		public ErrorMessageEventArgs(object source, string message, int error, Priority priority) {
			mSource = source;
			mMessage = message;
			mError = error;
			mPriority = priority;
		}
		public object Source {
			get {
				return mSource;
			}
		}
		public string Message {
			get {
				return mMessage;
			}
		}
		public int Error {
			get {
				return mError;
			}
		}
		public Priority Priority {
			get {
				return mPriority;
			}
		}
	}
}
