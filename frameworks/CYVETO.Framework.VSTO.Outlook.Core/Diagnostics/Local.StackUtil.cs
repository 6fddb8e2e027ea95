/*
 * Turns an array of method names into a short space-separated caller string for log entries and
 * COM wrapper debug info. GetCaller calls GetFrames, which takes its names from GetStack. GetStack
 * always returns a single empty entry, so GetFrames with any distance of zero or more returns an
 * empty string.
 */
using System;


namespace CYVETO.Framework.VSTO.Outlook.Core.Diagnostics
{
	public sealed class StackUtil
	{
		private StackUtil()
		{
		}

public static string GetCaller()
{
return GetFrames(2,1);
}

		public static string GetCaller(int skipframes)
		{
			// Adds one to skip GetCaller's own frame. Log.DoLog passes 2, so this becomes
			// GetFrames(3, 1).
			return GetFrames(skipframes + 1, 1);
		}

		/// <summary>
		/// Produce a human readable stack fragment, showing StackDistanceToCaller
		/// that are FrameCount wide.  Use this in debugging (perhaps only when #if DEBUG).
		/// </summary>
		/// <param name="StackDistanceToCaller">
		/// The number of stack frames to the caller of the method that called GetFrames.
		/// </param>
		/// <param name="FrameCount">
		/// The number of frames we should return.
		/// </param>
		/// <returns>
		/// A string that looks like this:
		///		Method1 > Method2 > Method3
		/// with FrameCount frames, with Method1 above as returned by StackDistanceToCaller.
		/// </returns>
		public static string GetFrames(int StackDistanceToCaller, int FrameCount)
		{
			string[] calls = GetStack();
			string ret = "";

			// bias ourselves to get the caller of this first frame
			StackDistanceToCaller++;

			// For example, GetFrames(1, 3) over a five-entry array reads positions 2, 3 and 4. It
			// stops early once the position passes the end of the array.
			for (int i = 0; i < FrameCount; i++)
			{
				int pos = StackDistanceToCaller + i;
				
				// no more frames left
				if (pos >= calls.Length)
					break;
				
				if (ret.Length > 0)
					ret += " ";
				ret += calls[pos];
			}
			return ret;
		}

		/// <summary>
		/// Gets a string[] that represents the stack as an array of method names.
		/// Stack capture is not enabled, so the array holds a single empty name.
		/// </summary>
		/// <returns>array of method names</returns>
		public static string[] GetStack()
		{
			return GetStack(1);
		}

		/// <summary>
		/// Gets a string[] that represents the stack as an array of method names.
		/// Stack capture is not enabled, so the array holds a single empty name.
		/// </summary>
		/// <param name="offset">The number of frames to skip.</param>
		/// <returns>array of method names</returns>
		public static string[] GetStack(int offset)
		{
			string[] ret;
			
			ret = new string[1] { String.Empty };
			
			return ret;
		}
	}
}
