/*
 * Maps each feedback Sound to a wave file name kept in the user settings and plays it once, but
 * only if sound feedback is turned on. SoundsConfiguration reads and writes those settings and
 * turns a null name into an empty string. SoundHelper reaches it through the shared
 * Configuration.Sounds instance, appends the name to the application's base directory, and passes
 * the full path to SimpleSound.Play.
 */
using System;
using System.IO;

namespace CYVETO.eXtremeEmails.Common
{	
	public class SoundsConfiguration
	{
		public string SoundFile
		{
			get
			{
				// A null setting comes back as an empty string, so callers can append the value to
				// a path without checking for null.
				if (Properties.Settings.Default.SoundFile == null)
				{
					return string.Empty; 
				}
				else
				{
                    return Properties.Settings.Default.SoundFile; 
				}
			}
			set
			{
				Properties.Settings.Default.SoundFile = value;
				// Each set saves straight away, so the change persists at once and every value set
				// costs a separate save.
				Properties.Settings.Default.Save();
			}
		}

        /// <summary>
        /// PlaySoundFile, StopSoundFile and PauseSoundFile are stored under the BeepSoundFile,
        /// ClavesSoundFile and CowbellSoundFile settings, so property and setting names differ.
        /// </summary>
        public string PlaySoundFile
        {
            get
            {
                if (Properties.Settings.Default.BeepSoundFile == null)
                {
                    return string.Empty;
                }
                else
                {
                    return Properties.Settings.Default.BeepSoundFile;
                }
            }
            set
            {
                Properties.Settings.Default.BeepSoundFile = value;
                Properties.Settings.Default.Save();
            }
        }

        public string StopSoundFile
        {
            get
            {
                if (Properties.Settings.Default.ClavesSoundFile == null)
                {
                    return string.Empty;
                }
                else
                {
                    return Properties.Settings.Default.ClavesSoundFile;
                }
            }
            set
            {
                Properties.Settings.Default.ClavesSoundFile = value;
                Properties.Settings.Default.Save();
            }
        }

        public string PauseSoundFile
        {
            get
            {
                if (Properties.Settings.Default.CowbellSoundFile == null)
                {
                    return string.Empty;
                }
                else
                {
                    return Properties.Settings.Default.CowbellSoundFile;
                }
            }
            set
            {
                Properties.Settings.Default.CowbellSoundFile = value;
                Properties.Settings.Default.Save();
            }
        }

		public bool ProvideFeedbackWithSound
		{
			get
			{
				// A NullReferenceException while reading becomes false, which leaves sound
				// feedback off.
				try
				{
					return Properties.Settings.Default.ProvideFeedbackWithSound;
				}
				catch (NullReferenceException ex)
				{
					return false; 
				}
			}
			set
			{
				Properties.Settings.Default.ProvideFeedbackWithSound = value;
				Properties.Settings.Default.Save();
			}
		}


        public string WavesSoundFile
        {
            get
            {
                if (Properties.Settings.Default.WavesSoundFile == null)
                {
                    return string.Empty;
                }
                else
                {
                    return Properties.Settings.Default.WavesSoundFile;
                }
            }
            set
            {
                Properties.Settings.Default.WavesSoundFile = value;
                Properties.Settings.Default.Save();
            }
        }



	}

	public class SoundHelper
	{
        /// <summary>
        /// Plays the WaveSound file, which is SoundFiles\wind_2.wav by default.
        /// </summary>
        public static void ProvideFeedbackWithSound()
        {
            ProvideFeedbackWithSound(Sound.WaveSound);
        }

		public static void ProvideFeedbackWithSound(Sound soundType)
		{
            if (Configuration.Sounds.ProvideFeedbackWithSound)
            {
                // Setting values are relative names: a base of C:\App\ plus SoundFiles\wind_2.wav
                // gives C:\App\SoundFiles\wind_2.wav.
                string fileName = ApplicationPath();


                if (soundType == Sound.WaveSound)
                {
                    fileName += Configuration.Sounds.WavesSoundFile;
                }
                else if (soundType == Sound.ClickSound)
                {
					fileName += Configuration.Sounds.StopSoundFile; 
                }
                else if (soundType == Sound.BeepSound)
                {
                    fileName += Configuration.Sounds.PlaySoundFile;
                }
                else if (soundType == Sound.Cowbell)
                {
                    fileName += Configuration.Sounds.PauseSoundFile;
                }
                else
                {
                    fileName += Configuration.Sounds.WavesSoundFile;
                }

                // An empty setting leaves fileName as just the directory, for which File.Exists is
                // false, so an unset or missing file plays nothing.
                if (File.Exists(fileName))
                {
                    // With Loop set to false, the sound plays once and the call returns while it
                    // is still playing.
                    SimpleSound.Play(fileName, false);
                }
            }
		}

	    private static string ApplicationPath()
        {
            return AppDomain.CurrentDomain.BaseDirectory;
		}
	}

}
