using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace CYVETO.Registration
{
    /// <summary>How the trial of a product is measured.</summary>
    public enum enumRegisterType
    {
        /// <summary>The trial lasts a number of uses (starts of the product).</summary>
        eUses
    }

    public enum RegistrationStatus
    {
        eTrial,
        eTimeExpired,
        eRegistered
    }

    /// <summary>
    /// The registration of a product for the current user. The user's registration file
    /// (RegistrationFolder\&lt;product&gt;.registration, in the user's application data) keeps how
    /// many times the product was used and the unlock key the user entered, if any. Decrypt is
    /// called once per start: it counts the use and answers eTrial while trial uses are left and
    /// eTimeExpired after. No unlock key has been issued for any product, so there is no key a
    /// key can be checked against: every key is refused, and a copy runs on its trial uses only.
    /// </summary>
    public class Registration
    {
        private const string UsesEntry = "Uses";
        private const string KeyEntry = "Key";

        private readonly int trialUses;
        private readonly string productName;
        private readonly Version version;
        private readonly string description;
        private readonly string documentationLink;
        private readonly string productsLink;

        public Registration(enumRegisterType registerType, int trialUses, string productName, Version version,
                            string description, string documentationLink, string productsLink)
        {
            this.trialUses = trialUses;
            this.productName = productName;
            this.version = version;
            this.description = description;
            this.documentationLink = documentationLink;
            this.productsLink = productsLink;
        }

        /// <summary>The folder that holds the users' registration files.</summary>
        public static string RegistrationFolder
        {
            get
            {
                return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                                    "CYVETO", "Registration");
            }
        }

        /// <summary>
        /// The unlock key this user entered for the product, or an empty string when none was.
        /// </summary>
        public string IsRegistered
        {
            get
            {
                string key;
                return ReadFile().TryGetValue(KeyEntry, out key) ? key : string.Empty;
            }
        }

        private string FilePath
        {
            get
            {
                string name = productName;
                foreach (char c in Path.GetInvalidFileNameChars())
                {
                    name = name.Replace(c, '_');
                }
                return Path.Combine(RegistrationFolder, name + ".registration");
            }
        }

        /// <summary>
        /// Checks the unlock key against the product's public key and counts this use of the
        /// product. Every key is refused (none has been issued), so the answer is eTrial while
        /// uses are left and eTimeExpired once they are spent.
        /// </summary>
        public RegistrationStatus Decrypt(string registrationKey, byte[] publicKey)
        {
            if (IsValidKey(registrationKey))
            {
                return RegistrationStatus.eRegistered;
            }
            Dictionary<string, string> entries = ReadFile();
            int uses = UsesSoFar(entries) + 1;
            entries[UsesEntry] = uses.ToString();
            WriteFile(entries);
            return uses <= trialUses ? RegistrationStatus.eTrial : RegistrationStatus.eTimeExpired;
        }

        /// <summary>
        /// Whether the key unlocks the product. No unlock key has been issued for any product, so
        /// none does.
        /// </summary>
        private static bool IsValidKey(string registrationKey)
        {
            return false;
        }

        /// <summary>The registration status with the trial uses left.</summary>
        private string StatusText()
        {
            int usesLeft = Math.Max(0, trialUses - UsesSoFar(ReadFile()));
            string status = usesLeft > 0
                ? string.Format("Trial version: {0} of {1} trial uses left.", usesLeft, trialUses)
                : string.Format("Trial expired: all {0} trial uses have been used.", trialUses);
            if (IsRegistered.Length > 0)
            {
                status += Environment.NewLine + "The unlock key entered is not valid.";
            }
            return status;
        }

        /// <summary>
        /// Shows the product's About box: name, version, description, links, the registration
        /// status with the trial uses left, and a field for the unlock key. Register stores the key
        /// where IsRegistered reads it and checks it as a start does. Showing the box or
        /// registering does not count a use.
        /// </summary>
        public void ShowAbout()
        {
            using (Form about = new Form())
            {
                about.Text = "About " + productName;
                about.FormBorderStyle = FormBorderStyle.FixedDialog;
                about.MinimizeBox = false;
                about.MaximizeBox = false;
                about.ShowInTaskbar = false;
                about.StartPosition = FormStartPosition.CenterScreen;
                about.ClientSize = new Size(400, 282);

                Label name = new Label();
                name.Text = productName + " " + (version == null ? string.Empty : version.ToString());
                name.Font = new Font(about.Font, FontStyle.Bold);
                name.SetBounds(12, 12, 376, 20);
                Label text = new Label();
                text.Text = description;
                text.SetBounds(12, 38, 376, 60);
                Label state = new Label();
                state.Text = StatusText();
                state.SetBounds(12, 104, 376, 36);
                Label keyLabel = new Label();
                keyLabel.Text = "Unlock key:";
                keyLabel.SetBounds(12, 198, 376, 16);
                TextBox key = new TextBox();
                key.Name = "txtKey";
                key.Text = IsRegistered;
                key.SetBounds(12, 216, 376, 20);
                Button register = new Button();
                register.Name = "btnRegister";
                register.Text = "&Register";
                register.SetBounds(232, 245, 75, 25);
                register.Click += delegate
                {
                    string registrationKey = key.Text.Trim();
                    Dictionary<string, string> entries = ReadFile();
                    entries[KeyEntry] = registrationKey;
                    WriteFile(entries);
                    if (!IsValidKey(registrationKey))
                    {
                        MessageBox.Show(about, "The unlock key entered is not valid.", about.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    state.Text = StatusText();
                };
                Button ok = new Button();
                ok.Text = "OK";
                ok.DialogResult = DialogResult.OK;
                ok.SetBounds(313, 245, 75, 25);
                about.AcceptButton = ok;
                about.Controls.AddRange(new Control[]
                {
                    name, text, state,
                    MakeLink("Documentation", documentationLink, 146),
                    MakeLink("Products", productsLink, 172),
                    keyLabel, key, register, ok
                });
                about.ShowDialog();
            }
        }

        private static LinkLabel MakeLink(string caption, string url, int top)
        {
            LinkLabel link = new LinkLabel();
            link.Text = caption + ": " + url;
            link.SetBounds(12, top, 376, 20);
            link.LinkClicked += delegate { OpenLink(url); };
            return link;
        }

        private static void OpenLink(string url)
        {
            try
            {
                Process.Start(url);
            }
            catch (Win32Exception)
            {
                // Where the shell opens no URL, the desktop's URL opener is asked directly.
                Process.Start("xdg-open", url);
            }
        }

        /// <summary>
        /// The uses counted so far: none without an entry; a count that can't be read, or that lies
        /// outside 0 to the trial's uses, counts as all of them.
        /// </summary>
        private int UsesSoFar(Dictionary<string, string> entries)
        {
            string text;
            int uses;
            if (!entries.TryGetValue(UsesEntry, out text))
            {
                return 0;
            }
            return int.TryParse(text, out uses) && uses >= 0 && uses <= trialUses ? uses : trialUses;
        }

        private Dictionary<string, string> ReadFile()
        {
            Dictionary<string, string> entries = new Dictionary<string, string>();
            if (File.Exists(FilePath))
            {
                foreach (string line in File.ReadAllLines(FilePath))
                {
                    int equals = line.IndexOf('=');
                    if (equals > 0)
                    {
                        entries[line.Substring(0, equals).Trim()] = line.Substring(equals + 1).Trim();
                    }
                }
            }
            return entries;
        }

        private void WriteFile(Dictionary<string, string> entries)
        {
            Directory.CreateDirectory(RegistrationFolder);
            List<string> lines = new List<string>();
            foreach (KeyValuePair<string, string> entry in entries)
            {
                lines.Add(entry.Key + "=" + entry.Value);
            }
            File.WriteAllLines(FilePath, lines.ToArray());
        }
    }
}
