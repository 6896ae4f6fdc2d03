/*
 * Each test builds an Sftp pinned to the fixture's host public key and logs on to the local sshd.
 * The upload tests use a password, a passphrase-protected PEM key or an OpenSSH-format key, send
 * random bytes and compare the file that arrives in the server's home folder. The failure tests
 * check the library's error codes: 1032 for a wrong password, 1030 for a refused host key, whether
 * the key does not match or a handler refuses it, and 280 for a wrong key passphrase.
 */
using System;
using System.IO;
using nsoftware.IPWorksSSH;
using Xunit;

namespace AppRecords.Tests {
  /// <summary>Uploads to the local OpenSSH server through 006's SSH client, as frmSSHTransmit2 does.</summary>
  public class SftpTests : IClassFixture<SshdServer> {
    private readonly SshdServer server;
    public SftpTests(SshdServer server) { this.server = server; }

    private Sftp NewClient() {
      Sftp sftp = new Sftp();
      sftp.SSHUser = SshdServer.User;
      // Each client starts out pinned to the fixture's real host key; OtherHostKeyIsRefused
      // replaces it with a different key.
      sftp.SSHAcceptServerHostKey = new Certificate(CertStoreTypes.cstSSHPublicKeyFile, server.HostPublicKeyFile, "", "*");
      return sftp;
    }

    private static byte[] LocalFile(string path, int size) {
      byte[] data = new byte[size];
      // Seeded with the size, so a given size yields the same bytes on each run.
      new Random(size).NextBytes(data);
      File.WriteAllBytes(path, data);
      return data;
    }

    private void Upload(Sftp sftp, string name, byte[] expected) {
      string local = Path.Combine(server.Folder, name);
      sftp.SSHLogon("127.0.0.1", server.Port);
      sftp.RemotePath = ".";
      // "." is resolved by the server, and the test user's home was set to Home by useradd or
      // usermod, so this checks that the path really came back from the server.
      Assert.Equal(server.Home, sftp.RemotePath);
      sftp.RemoteFile = Path.GetFileName(local);
      sftp.LocalFile = local;
      sftp.Upload();
      sftp.SSHLogoff();
      // The server runs locally, so the uploaded file is read straight from disk to compare every
      // byte.
      Assert.Equal(expected, File.ReadAllBytes(Path.Combine(server.Home, name)));
    }

    [Fact]
    public void UploadByPassword() {
      Sftp sftp = NewClient();
      sftp.SSHAuthMode = SftpSSHAuthModes.amPassword;
      sftp.SSHPassword = SshdServer.Password;
      int transfers = 0;
      sftp.OnTransfer += (s, e) => transfers++;
      // 300000 bytes, so the progress event is expected to fire more than once.
      byte[] data = LocalFile(Path.Combine(server.Folder, "pospay.txt"), 300000);
      Upload(sftp, "pospay.txt", data);
      Assert.True(transfers > 1);
    }

    [Fact]
    public void UploadByKeyFile() {
      Sftp sftp = NewClient();
      sftp.SSHAuthMode = SftpSSHAuthModes.amPublicKey;
      sftp.SSHCert = new Certificate(CertStoreTypes.cstPEMKeyFile, server.UserKeyFile, SshdServer.KeyPassphrase, "*");
      byte[] data = LocalFile(Path.Combine(server.Folder, "ach.txt"), 4000);
      Upload(sftp, "ach.txt", data);
    }

    [Fact]
    public void UploadByOpenSshFormatKey() {
      Sftp sftp = NewClient();
      sftp.SSHAuthMode = SftpSSHAuthModes.amPublicKey;
      // An OpenSSH-format key with no passphrase, loaded through the same PEM store type.
      sftp.SSHCert = new Certificate(CertStoreTypes.cstPEMKeyFile, server.OpenSshKeyFile, "", "*");
      byte[] data = LocalFile(Path.Combine(server.Folder, "ach2.txt"), 1000);
      Upload(sftp, "ach2.txt", data);
    }

    [Fact]
    public void WrongPasswordIsReported() {
      Sftp sftp = NewClient();
      sftp.SSHAuthMode = SftpSSHAuthModes.amPassword;
      sftp.SSHPassword = "not-the-password";
      // The wrong password fails during logon itself, and Connected stays false afterwards.
      IPWorksSSHException e = Assert.Throws<IPWorksSSHException>(() => sftp.SSHLogon("127.0.0.1", server.Port));
      Assert.Equal(1032, e.Code);
      Assert.False(sftp.Connected);
    }

    [Fact]
    public void OtherHostKeyIsRefused() {
      Sftp sftp = NewClient();
      sftp.SSHAcceptServerHostKey = new Certificate(CertStoreTypes.cstSSHPublicKeyFile, server.OtherPublicKeyFile, "", "*");
      sftp.SSHPassword = SshdServer.Password;
      bool? offered = null;
      sftp.OnSSHServerAuthentication += (s, e) => offered = e.Accept;
      IPWorksSSHException e1 = Assert.Throws<IPWorksSSHException>(() => sftp.SSHLogon("127.0.0.1", server.Port));
      Assert.Equal(1030, e1.Code);
      // offered captures the Accept value the client preset; false shows that the key mismatch was
      // decided before the handler ran.
      Assert.False(offered);
    }

    [Fact]
    public void HandlerCanRefuseTheHostKey() {
      // frmSSHTransmit2 sets e.Accept = False when the bank key file did not load.
      Sftp sftp = NewClient();
      sftp.SSHPassword = SshdServer.Password;
      sftp.OnSSHServerAuthentication += (s, e) => e.Accept = false;
      IPWorksSSHException e1 = Assert.Throws<IPWorksSSHException>(() => sftp.SSHLogon("127.0.0.1", server.Port));
      Assert.Equal(1030, e1.Code);
    }

    [Fact]
    public void WrongKeyPassphraseIsReported() {
      // The wrong passphrase already fails in the Certificate constructor, before any connection,
      // and reaches the test as 280 through the constructor's error mapping.
      IPWorksSSHException e = Assert.Throws<IPWorksSSHException>(() =>
        new Certificate(CertStoreTypes.cstPEMKeyFile, server.UserKeyFile, "wrong", "*"));
      Assert.Equal(280, e.Code);
    }
  }
}
