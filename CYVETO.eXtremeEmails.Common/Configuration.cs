/*
 * Exposes the user preferences as static properties over Properties.Settings.Default, and each
 * setter saves at once so the value persists. The getters turn a NullReferenceException into false
 * or an empty string. The shared Sounds instance supplies SoundHelper's file settings, and the
 * Sound enum picks which file plays.
 */
using System;

namespace CYVETO.eXtremeEmails.Common
{
    /// <summary>
    /// SoundHelper compares these members one by one, so a new member needs its own branch there or
    /// it plays the wave sound.
    /// </summary>
    public enum Sound { WaveSound, ClickSound, BeepSound, Cowbell }

    public class Configuration
    {
        /// <summary>
        /// Defaults to true in the settings, so false comes back either when it was saved as false
        /// or when reading throws.
        /// </summary>
        public static bool ShouldMoveCompleted
        {
            get
            {
                try
                {
                    return Properties.Settings.Default.MoveCompleted; 
                }
                catch (NullReferenceException ex)
                {
                    return false; 
                }
            }
            set
            {
                Properties.Settings.Default.MoveCompleted = value;
                Properties.Settings.Default.Save();
            }
        }

        public static bool ShouldSendReply
        {
            get
            {
                try
                {
                    return Properties.Settings.Default.IsReplySent;
                }
                catch (NullReferenceException ex)
                {
                    return false;
                }
            }
            set
            {
                Properties.Settings.Default.IsReplySent = value;
                Properties.Settings.Default.Save();
            }
        }

        public static bool ShowTutorial
        {
            get
            {
                try
                {
                    return Properties.Settings.Default.ShowTutorial;
                }
                catch (NullReferenceException ex)
                {
                    return false;
                }
            }
            set
            {
                Properties.Settings.Default.ShowTutorial = value;
                Properties.Settings.Default.Save();
            }
        }

        public static string ServerName
        {
            get
            {
                try
                {
                    // Only an exception becomes an empty string here, so a null stored value comes
                    // back as null.
                    return Properties.Settings.Default.ServerName;
                }
                catch (NullReferenceException ex)
                {
                    return string.Empty;
                }
            }
            set
            {
                Properties.Settings.Default.ServerName = value;
                Properties.Settings.Default.Save();
            }
        }

        /// <summary>
        /// A single shared instance that holds no state of its own, so every read goes to the
        /// settings.
        /// </summary>
        public static SoundsConfiguration Sounds = new SoundsConfiguration();        
    }
}
