/*
 * Starts a private OpenSSH server for the test classes and removes it again. The constructor makes
 * a temp folder, generates the host key and two user keys, and authorizes only the user keys. It
 * creates or repoints the test user, sets its password, writes an sshd config for a free loopback
 * port, then starts sshd in the foreground and waits for its listening message. Dispose kills
 * sshd, removes the user only if this fixture created it, and deletes the folder.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace AppRecords.Tests {
  /// <summary>
  /// The bank's SFTP server for the tests: Debian's OpenSSH sshd on 127.0.0.1 at a free port, with
  /// its own config, RSA host key, a test user (password and key) and home folder in a temp folder.
  /// ssh-rsa (SHA-1) is enabled for the host key and user keys, which the client signs with.
  /// Needs root (useradd, chpasswd, sshd); the user is removed again on Dispose.
  /// </summary>
  public sealed class SshdServer : IDisposable {
    public const string User = "prxsftp006";
    public const string Password = "Bank-Test-55";
    public const string KeyPassphrase = "key-pass-7";

    public string Folder { get; }
    public string Home { get; }
    public int Port { get; }
    public string HostPublicKeyFile { get { return Path.Combine(Folder, "hostkey.pub"); } }
    public string UserKeyFile { get { return Path.Combine(Folder, "userkey"); } }
    /// <summary>A second user key in OpenSSH's own format, without passphrase.</summary>
    public string OpenSshKeyFile { get { return Path.Combine(Folder, "userkey-openssh"); } }
    /// <summary>Another key pair's public key: not the server's host key.</summary>
    public string OtherPublicKeyFile { get { return Path.Combine(Folder, "userkey.pub"); } }

    private readonly Process sshd;
    private readonly bool createdUser;

    public SshdServer() {
      // Eight random hex characters keep the folders of separate fixtures apart.
      Folder = Path.Combine(Path.GetTempPath(), "prx-sshd-" + Guid.NewGuid().ToString("N").Substring(0, 8));
      Home = Path.Combine(Folder, "home");
      Directory.CreateDirectory(Home);
      // Lets the test user, who does not own this root-created folder, pass through it to reach
      // Home.
      Run("chmod", "755 " + Folder);
      // Debian's sshd refuses to start without its privilege-separation directory.
      Directory.CreateDirectory("/run/sshd");
      // -m PEM writes the PKCS#1 PEM form that the cstPEMKeyFile store reads; the host key has no
      // passphrase so that sshd can load it unattended.
      Run("ssh-keygen", "-q -t rsa -b 2048 -m PEM -N \"\" -f " + Path.Combine(Folder, "hostkey"));
      Run("ssh-keygen", "-q -t rsa -b 2048 -m PEM -N " + KeyPassphrase + " -f " + UserKeyFile);
      // Without -m, ssh-keygen writes OpenSSH's own key format, which the OpenSSH-format test
      // needs.
      Run("ssh-keygen", "-q -t rsa -b 2048 -N \"\" -f " + OpenSshKeyFile);
      // Only the two user keys are authorized; the host key is not, which is why the client's
      // logon with the host key is refused.
      File.WriteAllText(Path.Combine(Folder, "authorized_keys"), File.ReadAllText(UserKeyFile + ".pub") + File.ReadAllText(OpenSshKeyFile + ".pub"));

      // id exits nonzero when the user does not exist, so that check is switched off here.
      if (Run("id", "-u " + User, false) != 0) {
        // -M skips creating a home folder, since Home already exists.
        Run("useradd", "-M -d " + Home + " -s /bin/sh " + User);
        createdUser = true;
      } else {
        // An existing user is only repointed to the new Home, and createdUser stays false, so
        // Dispose leaves that account in place.
        Run("usermod", "-d " + Home + " " + User);
      }
      Run("chown", User + " " + Home);
      // chpasswd reads "user:password" lines from standard input.
      RunWithInput("chpasswd", "", User + ":" + Password + "\n");

      Port = FreePort();
      string config = Path.Combine(Folder, "sshd_config");
      // UsePAM no makes sshd check the password itself, StrictModes no accepts the temp folder's
      // permissions, and the two +ssh-rsa lines re-enable SHA-1 RSA signatures for the host key
      // and user keys.
      File.WriteAllText(config, string.Join("\n", new[] {
        "Port " + Port,
        "ListenAddress 127.0.0.1",
        "HostKey " + Path.Combine(Folder, "hostkey"),
        "PidFile " + Path.Combine(Folder, "sshd.pid"),
        "UsePAM no",
        "PasswordAuthentication yes",
        "KbdInteractiveAuthentication no",
        "PubkeyAuthentication yes",
        "AuthorizedKeysFile " + Path.Combine(Folder, "authorized_keys"),
        "StrictModes no",
        "HostKeyAlgorithms +ssh-rsa",
        "PubkeyAcceptedAlgorithms +ssh-rsa",
        "Subsystem sftp internal-sftp",
        "AllowUsers " + User,
        "" }));

      // -D keeps sshd in the foreground so Kill can stop it, -e sends its log to stderr, and -f
      // selects the config written above.
      sshd = new Process { StartInfo = new ProcessStartInfo("/usr/sbin/sshd", "-D -e -f " + config) {
        UseShellExecute = false, RedirectStandardError = true, RedirectStandardOutput = true } };
      ManualResetEvent listening = new ManualResetEvent(false);
      // The log line that sshd writes once it is bound is the signal that the tests may connect.
      sshd.ErrorDataReceived += (s, e) => { if (e.Data != null && e.Data.Contains("Server listening")) listening.Set(); };
      sshd.Start();
      sshd.BeginErrorReadLine();
      sshd.BeginOutputReadLine();
      // After 15 seconds without that line, Dispose cleans up before the constructor throws.
      if (!listening.WaitOne(15000)) { Dispose(); throw new InvalidOperationException("sshd did not start on port " + Port + "."); }
    }

    private static int FreePort() {
      TcpListener l = new TcpListener(IPAddress.Loopback, 0);
      l.Start();
      // Port 0 lets the system choose a free port; it is read and then released, so that sshd can
      // bind it.
      int port = ((IPEndPoint)l.LocalEndpoint).Port;
      l.Stop();
      return port;
    }

    private static int Run(string file, string args, bool check = true) { return RunWithInput(file, args, null, check); }

    private static int RunWithInput(string file, string args, string input, bool check = true) {
      Process p = Process.Start(new ProcessStartInfo(file, args) {
        UseShellExecute = false, RedirectStandardInput = input != null, RedirectStandardOutput = true, RedirectStandardError = true });
      if (input != null) { p.StandardInput.Write(input); p.StandardInput.Close(); }
      string err = p.StandardError.ReadToEnd();
      p.StandardOutput.ReadToEnd();
      p.WaitForExit();
      // With check off, the exit code is returned to the caller instead of being raised as an
      // error.
      if (check && p.ExitCode != 0) throw new InvalidOperationException(file + " " + args + " failed: " + err);
      return p.ExitCode;
    }

    public void Dispose() {
      // Errors from stopping sshd are ignored so that the user and the folder are still cleaned
      // up.
      try { if (!sshd.HasExited) { sshd.Kill(); sshd.WaitForExit(5000); } } catch (Exception) { }
      if (createdUser) Run("userdel", User, false);
      try { Directory.Delete(Folder, true); } catch (Exception) { }
    }
  }
}
