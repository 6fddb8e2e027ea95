/*
 * Plays a wave file through the Win32 PlaySound call by copying the whole file into unmanaged
 * memory and playing it from there without waiting. The buffer lives in the static m_hgData, so
 * only one sound plays at a time, and Play or Stop purges the current sound and frees its buffer
 * first.
 */
using System;
using System.Runtime.InteropServices;
using System.IO;

namespace CYVETO.eXtremeEmails.Common
{
	/// <summary>
	/// Wrapper class around some of the more common sound playing functions of the
	/// Win32 API.
	/// </summary>
	public class SimpleSound
	{
		// consts
		private const int SND_ASYNC = 1;
		private const int SND_MEMORY = 4;
		private const int SND_LOOP = 8;
		private const int SND_PURGE = 64;

		// vars
		private static IntPtr m_hgData;

		// API
		[DllImport("winmm.dll", CharSet=CharSet.Auto)]
		private static extern bool PlaySound(IntPtr pszSound, IntPtr hModule, int dwFlags);

		// methods
		/// <summary>
		/// Plays a passed wav file.
		/// </summary>
		/// <param name="Name">The wav file to play.</param>
		/// <param name="Loop">Flag indicating whether the file should loop.</param>
		public static void Play(string Name, bool Loop)
		{
			try
			{
				// check to see if there's already sound playing, and if
				// so, stop it.
				if (!m_hgData.Equals(IntPtr.Zero))
				{
					// Freeing the previous buffer here keeps it from being lost when m_hgData is
					// overwritten below.
					StopPlaying();
				}

				// open the wav file
				Stream s = new FileStream(Name, FileMode.Open, FileAccess.Read);
				int size = Convert.ToInt32(s.Length);
				byte[] data = new byte[size];

				// read it into a data array, then close
				s.Read(data, 0, size);
				s.Close();
				// Under SND_ASYNC and SND_MEMORY, PlaySound keeps reading this buffer after
				// returning, so only StopPlaying frees it.
				m_hgData = Marshal.AllocHGlobal(size);
				Marshal.Copy(data, 0,m_hgData,size);

				// set the appropriate flags
				int Flags = SND_ASYNC | SND_MEMORY;
				if (Loop)
				{
					// if we're playing the wav in a continuous loop, set
					// the flag accordingly.
					Flags = Flags | SND_LOOP;
				}

				// play the sound
				PlaySound(m_hgData, new System.IntPtr(), Flags);
			}
			catch (IOException ex) 
			{
				throw ex; 
			}
			catch (System.Runtime.InteropServices.COMException ex) 
			{
				throw ex; 
			}
			catch (ApplicationException ex)
			{
				throw ex; 
			}
		}

		/// <summary>
		/// Stops a currently playing sound.
		/// </summary>
		public static void Stop()
		{
			if (!m_hgData.Equals(IntPtr.Zero))
			{
				StopPlaying();
			}
		}

		private static void StopPlaying()
		{
			// stop the sound
			PlaySound(new IntPtr(), new IntPtr(), SND_PURGE);

			// free the memory occupied by the data
			Marshal.FreeHGlobal(m_hgData);
			// A zero handle marks that nothing is playing, so Stop and Play skip a second free.
			m_hgData = IntPtr.Zero;
		}
	}
}
