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
            Dictionary<string, string> entries = ReadFile();
            int uses = UsesSoFar(entries) + 1;
            entries[UsesEntry] = uses.ToString();
            WriteFile(entries);
            return uses <= trialUses ? RegistrationStatus.eTrial : RegistrationStatus.eTimeExpired;
        }

        /// <summary>
        /// Shows the product's About box: name, version, description, links, and the registration
        /// status with the trial uses left. Showing it does not count a use.
        /// </summary>
        public void ShowAbout()
        {
            int usesLeft = Math.Max(0, trialUses - UsesSoFar(ReadFile()));
            string status = usesLeft > 0
                ? string.Format("Trial version: {0} of {1} trial uses left.", usesLeft, trialUses)
                : string.Format("Trial expired: all {0} trial uses have been used.", trialUses);
            if (IsRegistered.Length > 0)
            {
                status += Environment.NewLine + "The unlock key entered is not valid.";
            }

            using (Form about = new Form())
            {
                about.Text = "About " + productName;
                about.FormBorderStyle = FormBorderStyle.FixedDialog;
                about.MinimizeBox = false;
                about.MaximizeBox = false;
                about.ShowInTaskbar = false;
                about.StartPosition = FormStartPosition.CenterScreen;
                about.ClientSize = new Size(400, 250);

                Label name = new Label();
                name.Text = productName + " " + (version == null ? string.Empty : version.ToString());
                name.Font = new Font(about.Font, FontStyle.Bold);
                name.SetBounds(12, 12, 376, 20);
                Label text = new Label();
                text.Text = description;
                text.SetBounds(12, 38, 376, 60);
                Label state = new Label();
                state.Text = status;
                state.SetBounds(12, 104, 376, 36);
                Button ok = new Button();
                ok.Text = "OK";
                ok.DialogResult = DialogResult.OK;
                ok.SetBounds(313, 213, 75, 25);
                about.AcceptButton = ok;
                about.Controls.AddRange(new Control[]
                {
                    name, text, state,
                    MakeLink("Documentation", documentationLink, 146),
                    MakeLink("Products", productsLink, 172),
                    ok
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

        private static int UsesSoFar(Dictionary<string, string> entries)
        {
            string text;
            int uses;
            return entries.TryGetValue(UsesEntry, out text) && int.TryParse(text, out uses) ? uses : 0;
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
