/*
 * Checks a web endpoint for the newest release of a program, compares it with the running version,
 * and can ask the user and download and start the installer. It can also fetch the installer and a
 * companion text file (MD5 and size) in the background, and raises DownloadComplete only after
 * both have arrived and been checked. Static helpers find the highest version-named subfolder
 * under a setup folder, verify its installer the same way, launch it, and delete the other version
 * folders. The constructor must run first because it fills the message table that UpdateLabel
 * indexes. mSetupData and mPendingDownloads are shared by the two download handlers.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Cache;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Microsoft.VisualBasic.Devices;

namespace CommonLib
{
    /// <summary>
    /// One instance holds the URLs, language, status label and program selector given to the
    /// constructor, plus the state of one background download pair.
    /// </summary>
    public class SoftwareUpdater
    {
        public enum SoftwareUpdaterLanguage { ENG, ITA };
        /// <summary>
        /// Each value is used as an index into mMessageTable, so the order here must match the
        /// order of the Add calls in LoadLanguage; NONE is index 0 and maps to an empty string.
        /// </summary>
        enum Message
        {
            NONE,
            CHECKING,
            CANT_GET_LATEST_VERSION,
            INVALID_DATA,
            YOU_HAVE_THIS_VERSION,
            NEW_VERSION_AVAILABLE,
            DO_YOU_WANT_TO_DOWNLOAD,
            CANT_CREATE_FILE,
            DOWNLOAD_BEGIN,
        }

        // External events
        public delegate void DownloadProgressEventHandler(object sender, DownloadProgressEventArgs e);
        /// <summary>
        /// Raised only from the installer download's progress, with a percentage; the text file's
        /// progress is not reported.
        /// </summary>
        public event DownloadProgressEventHandler DownloadProgress;
        public delegate void DownloadCompleteEventHandler(object sender, DownloadCompleteEventArgs e);
        /// <summary>
        /// Raised once per DownloadSetupData call, after both downloads end; the argument holds the
        /// data when Verify passes and null otherwise.
        /// </summary>
        public event DownloadCompleteEventHandler DownloadComplete;

        // Private members
        List<string> mMessageTable;
        /// <summary>
        /// Prefix for download URLs, which are built as host + "/Releases/" + file name.
        /// </summary>
        string mHost = "";
        /// <summary>
        /// Page whose body, wrapped in &lt;HTML&gt; tags, must read "&lt;version&gt; &lt;program
        /// selector&gt;".
        /// </summary>
        string mGetVersionUrl = "";
        /// <summary>
        /// Page whose body, wrapped in &lt;HTML&gt; tags, is the installer file name under
        /// /Releases/.
        /// </summary>
        string mReadSetupDataUrl = "";
        SoftwareUpdaterLanguage mLanguage;
        /// <summary>
        /// May be null, in which case UpdateLabel does nothing.
        /// </summary>
        Label mStatusLabel;
        /// <summary>
        /// Must equal the second token of the version page exactly (case-sensitive), or the reply
        /// is rejected.
        /// </summary>
        string mProgClass = "";
        /// <summary>
        /// Replaced on every DownloadSetupData call and filled in by the two completion handlers.
        /// </summary>
        SetupData mSetupData;
        /// <summary>
        /// Number of downloads still running; set to 2 and decremented atomically by each
        /// completion handler.
        /// </summary>
        int mPendingDownloads;

        /// <summary>
        /// Rebuilds the table from scratch; any language value other than ITA falls through to
        /// English.
        /// </summary>
        void LoadLanguage(SoftwareUpdaterLanguage lang)
        {
            mMessageTable = new List<string>();

            switch (lang)
            {
                // Italiano
                case SoftwareUpdaterLanguage.ITA:
                    // Index 0 matches Message.NONE.
                    mMessageTable.Add("");
                    mMessageTable.Add("Verifica aggiornamenti...");
                    mMessageTable.Add("Impossibile verificare ultima versione");
                    mMessageTable.Add("DATI NON VALIDI: .ROOT");
                    mMessageTable.Add("Hai questa versione");
                    mMessageTable.Add("NUOVA VERSIONE DISPONIBILE!");
                    mMessageTable.Add("Vuoi scaricare?");
                    mMessageTable.Add("Impossibile creare o aprire il file");
                    mMessageTable.Add("Avvio download...");
                    break;

                // English
                case SoftwareUpdaterLanguage.ENG:
                // ENG and any unknown value share this branch.
                default:
                    mMessageTable.Add("");
                    mMessageTable.Add("Checking for new version...");
                    mMessageTable.Add("Can't get latest version info");
                    mMessageTable.Add("INVALID DATA: .ROOT");
                    mMessageTable.Add("You have this version");
                    mMessageTable.Add("NEW VERSION AVAILABLE!");
                    mMessageTable.Add("Do you want to download?");
                    mMessageTable.Add("Can't create or open target file");
                    mMessageTable.Add("Starting download...");
                    break;
            }
        }

        /// <summary>
        /// Only stores settings and loads the message table; no network access happens here.
        /// </summary>
        public SoftwareUpdater(string host, string version_url, string setup_path_url, SoftwareUpdaterLanguage lang, Label status_label, string program_selector)
        {
            // Set dati
            this.mHost = host;
            // Read by GetLastVersion with a 3-second timeout.
            this.mGetVersionUrl = version_url;
            // Read by OpenDownloadSaveDialog and DownloadSetupData with a 10-second timeout.
            this.mReadSetupDataUrl = setup_path_url;

            // Set lingua
            LoadLanguage(lang);

            // Set textbox
            mStatusLabel = status_label;

            // Compared with the second word of the version reply.
            mProgClass = program_selector;
        }

        public Version GetLastVersion()
        {
            // Informo che verifico
            UpdateLabel(Message.CHECKING);

            // Carica versione
            string CurVersion = OpenURL(this.mGetVersionUrl, 3000, System.Text.Encoding.ASCII);

            // Check risposta
            if (String.IsNullOrEmpty(CurVersion))
            {
                // Informo che non riesco a stabilire la versione remota
                UpdateLabel(Message.CANT_GET_LATEST_VERSION);
                // Empty means the request failed or the body lacked the HTML wrapper.
                return new Version(0, 0, 0, 0);
            }

            // Divido separatori
            string[] cur_ver_parts = CurVersion.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);

            // Check formato
            if (cur_ver_parts.Length != 2)
            {
                // Informo non valido
                UpdateLabel(Message.INVALID_DATA);
                // Exactly two words are required, so a missing selector or extra words are both
                // rejected.
                return new Version(0, 0, 0, 0);
            }

            // Check programma
            if (cur_ver_parts[1] != this.mProgClass)
            {
                // A reply meant for a different program is treated as invalid data.
                UpdateLabel(Message.INVALID_DATA);
                return new Version(0, 0, 0, 0);
            }

            // Return
            try
            {
                // Version(string) throws on text with fewer than two or more than four parts, or
                // on non-numeric parts; the catch below turns that into the sentinel.
                return new Version(cur_ver_parts[0]);
            }
            catch (Exception)
            {
                UpdateLabel(Message.INVALID_DATA);
                return new Version(0, 0, 0, 0);
            }
        }

        static long CalcNumberFromVersion(Version v)
        {
            return 0L + v.Major * (long)Math.Pow(2, 32) + v.Minor * (long)Math.Pow(2, 16) + v.Build;
        }

        static bool IsVerNew(Version latest_version, Version current_version, bool check_all_numbers)
        {
            if (check_all_numbers == true)
            {
                return latest_version > current_version;
            }
            else
            {
                long latest_num = CalcNumberFromVersion(latest_version);
                long current_num = CalcNumberFromVersion(current_version);
                return latest_num > current_num;
            }
        }

        /// <summary>
        /// Asks for a target path first, then reads the remote file name and downloads it
        /// synchronously to that path. Returns the saved path, or an empty string if the user
        /// cancels, the name can't be read, or the download throws.
        /// </summary>
        string OpenDownloadSaveDialog(Version v)
        {
            // Chiedo dove salvare
            SaveFileDialog sfd = new SaveFileDialog();
            // The default name is taken from the remote version, for example "Setup2.1.0.exe".
            sfd.FileName = "Setup" + v.ToString() + ".exe";
            sfd.Filter = "Programmi (*.exe)|*.exe";
            sfd.FilterIndex = 0;

            if (sfd.ShowDialog() != DialogResult.OK)
            {
                // The user cancelled, so nothing is fetched.
                return "";
            }

            // Ottiene il nome del file
            string file_name = OpenURL(this.mReadSetupDataUrl, 10000, System.Text.Encoding.ASCII);

            // Check file inesistente
            if (string.IsNullOrEmpty(file_name))
            {
                // The remote file doesnt exists
                return "";
            }

            // Inizio negoziazione con server
            try
            {
                // The remote file name is appended unchanged.
                string uri_to_download = this.mHost + @"/Releases/" + file_name;

                // Inizio
                Network network = new Network();
                // The arguments are: no user name or password, show the progress UI, a 500 ms
                // connection timeout, and overwrite an existing file.
                network.DownloadFile(uri_to_download, sfd.FileName, "", "", true, 500, true);
            }
            catch (Exception)
            {
                return "";
            }

            // The file now exists at the path the user chose.
            return sfd.FileName;
        }

        /// <summary>
        /// Returns as soon as both background downloads have started, not when they finish; results
        /// arrive later through DownloadComplete. The text file's URL replaces ".exe" with ".txt"
        /// in the name, so "Setup_2.1.exe" becomes "Setup_2.1.txt".
        /// </summary>
        public bool DownloadSetupData()
        {
            // Ottiene il nome del file
            string file_name = OpenURL(this.mReadSetupDataUrl, 10000, System.Text.Encoding.ASCII);

            // Check file inesistente
            if (string.IsNullOrEmpty(file_name))
            {
                // The remote file doesnt exists
                return false;
            }

            // Inizio negoziazione con server
            try
            {
                // Uri binario
                string uri_to_download_exe = this.mHost + @"/Releases/" + file_name;
                string uri_to_download = this.mHost + @"/Releases/" + file_name.Replace(@".exe", @".txt");
                mSetupData = new SetupData();
                // Set before either download starts, so the first completion can't bring the
                // counter to zero early.
                mPendingDownloads = 2;

                // Download
                WebClient client_exe = new WebClient();
                // If the system proxy maps the target to a different URI, traffic goes through it,
                // so an explicit proxy with the logged-on user's credentials replaces it. If the
                // mapping returns the target itself, the request goes direct.
                var proxy = client_exe.Proxy;
                if (proxy != null)
                {
                    var proxy_uri = proxy.GetProxy(new Uri(uri_to_download_exe)).ToString();
                    if (proxy_uri != uri_to_download_exe)
                    {
                        client_exe.UseDefaultCredentials = true;
                        client_exe.Proxy = new WebProxy(proxy_uri, false);
                        client_exe.Proxy.Credentials = System.Net.CredentialCache.DefaultCredentials;
                    }
                }
                // Same proxy handling as above, for the text-file client.
                WebClient client = new WebClient();
                proxy = client.Proxy;
                if (proxy != null)
                {
                    var proxy_uri = proxy.GetProxy(new Uri(uri_to_download)).ToString();
                    if (proxy_uri != uri_to_download)
                    {
                        client.UseDefaultCredentials = true;
                        client.Proxy = new WebProxy(proxy_uri, false);
                        client.Proxy.Credentials = System.Net.CredentialCache.DefaultCredentials;
                    }
                }

                // Only the installer client reports progress; both clients feed the shared
                // completion counter.
                client_exe.DownloadProgressChanged += WebClient_DownloadProgressChanged;
                client_exe.DownloadDataCompleted += WebClientExe_DownloadCompleted;
                client.DownloadDataCompleted += WebClientTxt_DownloadCompleted;

                // The token strings are never read by the handlers.
                client_exe.DownloadDataAsync(new Uri(uri_to_download_exe), "file.exe");
                client.DownloadDataAsync(new Uri(uri_to_download), "file.txt");

                // True only means both requests were started.
                return true;
            }
            catch (Exception)
            {
            }
            // Reached when the file name can't be read or setting up the clients throws.
            return false;
        }

        /// <summary>
        /// Applies the same sentinel rule as the instance methods, but without any network request.
        /// </summary>
        static public bool IsNewVersion(Version last_version, Version current_version, bool check_all_numbers)
        {
            // Versione non valida: nessuna nuova versione
            if (last_version == new Version(0, 0, 0, 0))
            {
                return false;
            }
            return IsVerNew(last_version, current_version, check_all_numbers);
        }

        public bool IsNewVersionAvailable(string current_version, bool check_all_numbers)
        {
            // Version(string) throws on a malformed current_version, and nothing here catches it.
            return IsNewVersionAvailable(new Version(current_version), check_all_numbers);
        }

        /// <summary>
        /// Makes a network request; an unreadable or mismatched reply gives false, not an error.
        /// </summary>
        public bool IsNewVersionAvailable(Version current_version, bool check_all_numbers)
        {
            Version last_version = GetLastVersion();
            if (last_version == new Version(0, 0, 0, 0))
            {
                return false;
            }
            return IsVerNew(last_version, current_version, check_all_numbers);
        }

        public bool DownloadNewVersionIfAvailable(string current_version, bool check_all_numbers)
        {
            // As above, a malformed string throws to the caller.
            return DownloadNewVersionIfAvailable(new Version(current_version), check_all_numbers);
        }

        /// <summary>
        /// Runs the whole interactive path: fetch the remote version, compare, update the label,
        /// ask Yes/No, then save and start the installer. Returns true only when the downloaded
        /// file was launched.
        /// </summary>
        public bool DownloadNewVersionIfAvailable(Version current_version, bool check_all_numbers)
        {
            // Check esistenza nuova versione
            Version last_version = GetLastVersion();

            // Versione non valida: nessuna nuova versione
            if (last_version == new Version(0, 0, 0, 0))
            {
                return false;
            }

            else if (IsVerNew(last_version, current_version, check_all_numbers) == true)
            {
                // The question combines two table entries with the version, for example "NEW
                // VERSION AVAILABLE! 2.1.0 Do you want to download?".
                UpdateLabel(Message.NEW_VERSION_AVAILABLE);
                // Chiedo all'utente se vuole scaricare
                if (MessageBox.Show(mMessageTable[(int)Message.NEW_VERSION_AVAILABLE] + " " + last_version.ToString() + " " + mMessageTable[(int)Message.DO_YOU_WANT_TO_DOWNLOAD], "Software update", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) == DialogResult.Yes)
                {
                    // An empty result covers cancel, an unknown file name and download failure
                    // alike.
                    string file = OpenDownloadSaveDialog(last_version);
                    if (!string.IsNullOrEmpty(file))
                    {
                        try
                        {
                            // The path is quoted so spaces in it survive.
                            System.Diagnostics.Process.Start("\"" + file + "\"");
                            // The installer is running; this method does not wait for it.
                            return true;
                        }
                        catch (Exception)
                        {
                            // Cant run
                            UpdateLabel(Message.CANT_CREATE_FILE);
                        }

                    }
                }
            }
            else
            {
                // The remote version is not newer under the chosen comparison.
                UpdateLabel(Message.YOU_HAVE_THIS_VERSION);
            }
            // Also reached when the user answers No or the launch fails.
            return false;
        }

        /// <summary>
        /// Pumps the message loop so the label repaints during blocking network calls, then pauses
        /// 100 ms; each call holds the UI thread that long.
        /// </summary>
        void UpdateLabel(Message msg)
        {
            if (mStatusLabel != null)
            {
                mStatusLabel.Text = mMessageTable[(int)msg];
                Application.DoEvents();
                Thread.Sleep(100);
            }
        }

        /// <summary>
        /// Plain GET with caching disabled; returns the trimmed body as-is, or an empty string on
        /// any exception. Unlike OpenURL, it needs no HTML wrapper.
        /// </summary>
        public static string DownloadJson(string url, int timeout)
        {
            try
            {
                // Prepara richiesta
                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(url);

                // Timeout ms
                request.Timeout = timeout;

                // No caching
                request.CachePolicy = new RequestCachePolicy(RequestCacheLevel.NoCacheNoStore);

                // Check proxy
                var proxy = request.Proxy;
                // Same rule as in DownloadSetupData: use an explicit credentialed proxy only when
                // one applies to this URL.
                if (proxy != null)
                {
                    var proxy_uri = proxy.GetProxy(request.RequestUri).ToString();
                    if (proxy_uri != url)
                    {
                        request.UseDefaultCredentials = true;
                        request.Proxy = new WebProxy(proxy_uri, false);
                        request.Proxy.Credentials = System.Net.CredentialCache.DefaultCredentials;
                    }
                }

                // Avvio e ricevo
                string body;
                // Response and stream are disposed even if reading fails.
                using (HttpWebResponse response = (HttpWebResponse)request.GetResponse())
                using (Stream receiveStream = response.GetResponseStream())
                {
                    // Procedo a leggere il testo della pagina
                    body = (new StreamReader(receiveStream)).ReadToEnd().Trim();
                }

                // Non-success HTTP status codes throw in GetResponse and end in the catch below.
                return body;
            }
            catch (Exception)
            {
            }
            // An empty string is the only failure signal.
            return "";
        }

        /// <summary>
        /// Accepts a body only if, after trimming, it starts with "&lt;HTML&gt;" and ends with
        /// "&lt;/HTML&gt;" (case-sensitive), and returns it with those tags removed. For example,
        /// "&lt;HTML&gt;2.1.0 ABC&lt;/HTML&gt;" gives "2.1.0 ABC". The result is not trimmed again.
        /// </summary>
        public static string OpenURL(string url, int timeout, Encoding enc, string content_type = "text/html")
        {
            try
            {
                // Prepara richiesta
                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(url);
                // Timeout is in milliseconds.
                request.Timeout = timeout;
                request.ContentType = content_type;
                // Sends the current user's credentials if the server asks for authentication.
                request.Credentials = CredentialCache.DefaultCredentials;
                request.KeepAlive = false;
                request.Accept = "text/html";

                // Check proxy
                var proxy = request.Proxy;
                if (proxy != null)
                {
                    var proxy_uri = proxy.GetProxy(request.RequestUri).ToString();
                    if (proxy_uri != url)
                    {
                        request.UseDefaultCredentials = true;
                        request.Proxy = new WebProxy(proxy_uri, false);
                        request.Proxy.Credentials = System.Net.CredentialCache.DefaultCredentials;
                    }
                }

                // Sent with every request.
                request.Headers.Add(HttpRequestHeader.AcceptLanguage, "en-US, en; q=0.8, *; q=0.8");

                // Avvio e ricevo
                string body;
                using (HttpWebResponse response = (HttpWebResponse)request.GetResponse())
                using (Stream receiveStream = response.GetResponseStream())
                {
                    // Procedo a leggere il testo della pagina
                    body = (new StreamReader(receiveStream, enc)).ReadToEnd().Trim();
                }

                // Check header tags
                const string head_tag = "<HTML>";
                const string foot_tag = "</HTML>";
                // Any other shape, such as an error page, counts as no data.
                if (body.StartsWith(head_tag) && body.EndsWith(foot_tag))
                {
                    // Replace removes every occurrence, including any inside the body.
                    body = body.Replace(head_tag, "");
                }
                else
                {
                    return "";
                }
                // Runs only in the accepted branch, because the other branch has already returned.
                body = body.Replace(foot_tag, "");

                return body;
            }
            catch (Exception)
            {
            }
            // Any network, proxy or read error ends here.
            return "";
        }

        static void CreateDirectory(string directory_dest)
        {
            CreateDirectory(directory_dest, new Version(0, 0, 0, 0));
        }

        /// <summary>
        /// Creates nothing. It deletes each subfolder of directory_dest except the one whose name
        /// parses to current_version. Folders whose names don't parse as a Version throw inside the
        /// try and are kept.
        /// </summary>
        static void CreateDirectory(string directory_dest, Version current_version)
        {
            // Eliminati precedenti
            System.IO.DirectoryInfo di = new DirectoryInfo(directory_dest);

            // Cancello file precedenti
            if (di.Exists)
            {
                System.IO.DirectoryInfo[] subDirs = di.GetDirectories();
                foreach (System.IO.DirectoryInfo dir in subDirs)
                {
                    // Cancella solo i file precedenti
                    try
                    {
                        if (new Version(dir.Name) == current_version && current_version != new Version(0, 0, 0, 0))
                            continue;

                        // Deletes recursively; a failed deletion is ignored and the loop
                        // continues.
                        System.IO.Directory.Delete(dir.FullName, true);
                    }
                    catch (Exception) { }
                }
            }
        }

        /// <summary>
        /// Cancel is the default button, so pressing Enter refuses; returns true only for OK.
        /// </summary>
        public static bool Ask(string box_text)
        {
            // Richiede permesso
            DialogResult app_res = MessageBox.Show(box_text, "Programma aggiornamenti", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2);
            return app_res == DialogResult.OK;
        }

        /// <summary>
        /// Blocks until the user closes the box.
        /// </summary>
        public static void Inform(string box_text)
        {
            MessageBox.Show(box_text, "Programma aggiornamenti", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2);
        }

        /// <summary>
        /// Considers only subfolders whose names parse as versions and picks the highest. For
        /// example, "1.9", "2.0.1" and "temp" give 2.0.1. With current version 2.0, it checks
        /// base\2.0.1\&lt;name&gt;.exe and &lt;name&gt;.txt. Touches no files.
        /// </summary>
        public static bool HasPending(string setup_base_path, string setup_base_name, Version current_version)
        {
            // Apre pending directory
            DirectoryInfo dir = new DirectoryInfo(setup_base_path);

            // Inizio negoziazione
            if (dir.Exists == false)
            {
                // A missing folder means nothing is pending.
                return false;
            }

            // Ottiene versioni delle sottocartelle
            List<Version> subfolders_versions = new List<Version>();
            // Names like "temp" throw in the Version constructor and are skipped.
            System.IO.DirectoryInfo[] subDirs = dir.GetDirectories();
            foreach (System.IO.DirectoryInfo subdir in subDirs)
            {
                try
                {
                    // Raccoglie le versioni
                    Version v = new Version(subdir.Name);
                    subfolders_versions.Add(v);
                }
                catch (Exception) { }
            }

            // Check
            if (subfolders_versions.Count == 0)
            {
                // No version-named folder exists.
                return false;
            }

            // Ordina sottocartelle per versione
            subfolders_versions.Sort();

            // Seleziona ultima aggiunta
            Version new_version = subfolders_versions[subfolders_versions.Count - 1];

            // Check
            if (new_version > current_version)
            {
                // Check files
                string exe_name = setup_base_path + "\\" + new_version.ToString() + "\\" + setup_base_name + ".exe";
                string txt_name = setup_base_path + "\\" + new_version.ToString() + "\\" + setup_base_name + ".txt";
                // If either file can't be read, both arrays are null and Verify returns false.
                SetupData sd = new SetupData(exe_name, txt_name);
                if (sd.Verify())
                {
                    // Actual work
                    return true;
                }
            }

            // Nope
            return false;
        }

        /// <summary>
        /// Uses the same selection as HasPending, but first deletes every other version folder,
        /// then verifies and launches the installer. Any path that launches nothing, including a
        /// newest folder that isn't newer than current_version, ends by deleting all version
        /// folders.
        /// </summary>
        public static bool RunPending(string setup_base_path, string setup_base_name, Version current_version)
        {
            // Apre pending directory
            DirectoryInfo dir = new DirectoryInfo(setup_base_path);

            // Inizio negoziazione
            if (dir.Exists == false)
            {
                // A missing folder means nothing to run.
                return false;
            }

            // Ottiene versioni delle sottocartelle
            List<Version> subfolders_versions = new List<Version>();
            // Folders with names that aren't versions are ignored, as in HasPending.
            System.IO.DirectoryInfo[] subDirs = dir.GetDirectories();
            foreach (System.IO.DirectoryInfo subdir in subDirs)
            {
                try
                {
                    // Raccoglie le versioni
                    Version v = new Version(subdir.Name);
                    subfolders_versions.Add(v);
                }
                catch (Exception) { }
            }

            // Check
            if (subfolders_versions.Count == 0)
            {
                // No version-named folder exists.
                return false;
            }

            // Ordina sottocartelle per versione
            subfolders_versions.Sort();

            // Seleziona ultima aggiunta
            Version new_version = subfolders_versions[subfolders_versions.Count - 1];

            // Check
            if (new_version > current_version)
            {
                // Eliminati precedenti
                CreateDirectory(setup_base_path, new_version);

                // Check files
                string exe_name = setup_base_path + "\\" + new_version.ToString() + "\\" + setup_base_name + ".exe";
                // Path layout: <base>\<version>\<name>.txt next to the .exe.
                string txt_name = setup_base_path + "\\" + new_version.ToString() + "\\" + setup_base_name + ".txt";
                SetupData sd = new SetupData(exe_name, txt_name);
                if (sd.Verify())
                {
                    // Actual work
                    try
                    {
                        // Returns without waiting for the installer.
                        System.Diagnostics.Process.Start("\"" + exe_name + "\"");
                        return true;
                    }
                    catch (Exception) { }
                }
            }

            // Dirty trick to clean up
            CreateDirectory(setup_base_path);
            // By now nothing was launched and the version folders have been removed.
            return false;
        }

        /// <summary>
        /// Carries the installer download percentage.
        /// </summary>
        public class DownloadProgressEventArgs : EventArgs
        {
            public DownloadProgressEventArgs(float perc_complete)
            {
                // Set only through this constructor.
                PercComplete = perc_complete;
            }

            float percComplete;
            public float PercComplete
            {
                get { return percComplete; }
                private set { percComplete = value; }
            }
        }

        /// <summary>
        /// CurrentSetupData is null when the downloaded pair failed Verify.
        /// </summary>
        public class DownloadCompleteEventArgs : EventArgs
        {
            public DownloadCompleteEventArgs(SetupData setup_data)
            {
                CurrentSetupData = setup_data;
            }

            SetupData currentSetupData;
            public SetupData CurrentSetupData
            {
                get { return currentSetupData; }
                private set { currentSetupData = value; }
            }
        }

        /// <summary>
        /// Holds an installer and its companion text. The text must start with "&lt;md5 hex&gt;
        /// &lt;size&gt;", separated by spaces.
        /// </summary>
        public class SetupData
        {
            /// <summary>
            /// Null when a read or download failed.
            /// </summary>
            public byte[] ExeFile;
            public byte[] TxtFile;

            public SetupData()
            {
            }

            /// <summary>
            /// Loads both files or neither; a failure on either leaves both null.
            /// </summary>
            public SetupData(string p_exe, string p_txt)
            {
                // Apre exe
                try
                {
                    ExeFile = File.ReadAllBytes(p_exe);
                    TxtFile = File.ReadAllBytes(p_txt);
                }
                catch (Exception)
                {
                    ExeFile = null;
                    TxtFile = null;
                }
            }

            /// <summary>
            /// Passes only if the exe is at least 100000 bytes, its length equals the number in the
            /// second token, and its lowercase hex MD5 equals the first token exactly. For example,
            /// text "&lt;md5&gt; 250000" with a 250000-byte file whose hash matches passes. Null
            /// arrays, a missing token or a non-numeric size raise an exception, which gives false.
            /// </summary>
            public bool Verify()
            {
                string ret_md5 = "";

                // Check errori
                try
                {
                    // Verifica
                    string[] txt_parts = ASCIIEncoding.ASCII.GetString(TxtFile).Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                    // Compared case-sensitively below, so the stored hash must be lowercase.
                    ret_md5 = txt_parts[0];

                    // Dimensione temporanea
                    int temp_len = Convert.ToInt32(txt_parts[1].Replace("B", "").Replace("Bytes", "").Replace("Total", "").Trim());

                    // Minimo 100000 bytes
                    if (ExeFile.Length < 100000)
                    {
                        // Files under 100000 bytes are always rejected, whatever the text says.
                        return false;
                    }

                    // Dimensione errata
                    if (ExeFile.Length != temp_len)
                    {
                        // A size mismatch is rejected before the hash is computed.
                        return false;
                    }

                    // Calcola md5
                    if (BitConverter.ToString(MD5.Create().ComputeHash(ExeFile)).Replace("-", "").ToLower() != ret_md5)
                    {
                        return false;
                    }

                    // Verificato
                    return true;
                }
                catch (Exception) { }
                // Reached after any exception during the checks.
                return false;
            }
        }

        void WebClient_DownloadProgressChanged(object sender, DownloadProgressChangedEventArgs e)
        {
            // If the server sends no length, TotalBytesToReceive is -1, which makes this value
            // negative.
            float perc_complete = (((float)(e.BytesReceived) / (float)(e.TotalBytesToReceive)) * 100.0F);
            if (DownloadProgress != null)
                DownloadProgress(this, new DownloadProgressEventArgs(perc_complete));
        }

        /// <summary>
        /// A failed or cancelled download stores null but still counts down, so DownloadComplete
        /// still fires, and Verify then reports failure.
        /// </summary>
        void WebClientExe_DownloadCompleted(object sender, DownloadDataCompletedEventArgs e)
        {
            // Salva file
            mSetupData.ExeFile = (e.Error == null && !e.Cancelled) ? e.Result : null;
            // Must run exactly once per download, or the counter never reaches zero.
            NotifyDownloadCompleteWhenReady();
        }

        /// <summary>
        /// The atomic decrement lets only the second of the two handlers continue: 2 becomes 1 and
        /// returns, then 1 becomes 0 and proceeds. It doesn't matter which download ends first.
        /// </summary>
        void NotifyDownloadCompleteWhenReady()
        {
            if (Interlocked.Decrement(ref mPendingDownloads) != 0)
                return;

            // With no subscriber, the downloaded data is still kept in mSetupData but nothing is
            // raised.
            if (DownloadComplete != null)
            {
                if (mSetupData.Verify())
                {
                    DownloadComplete(this, new DownloadCompleteEventArgs(mSetupData));
                }
                else
                {
                    // Subscribers receive null for any failure: download error, cancellation, bad
                    // size or hash mismatch.
                    DownloadComplete(this, new DownloadCompleteEventArgs(null));
                }
            }
        }

        /// <summary>
        /// Mirrors the installer handler, for the text file.
        /// </summary>
        void WebClientTxt_DownloadCompleted(object sender, DownloadDataCompletedEventArgs e)
        {
            // Salva file
            mSetupData.TxtFile = (e.Error == null && !e.Cancelled) ? e.Result : null;
            NotifyDownloadCompleteWhenReady();
        }
    }
}
