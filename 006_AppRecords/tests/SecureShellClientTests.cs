using System.IO;
using nsoftware.IPWorksSSH;
using Xunit;

// Each test class starts its own sshd for the same test user, so the classes run one after another.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace AppRecords.Tests {
  /// <summary>Logon through 006's SSH client when the server refuses the first method tried.</summary>
  public class SecureShellClientTests : IClassFixture<SshdServer> {
    private readonly SshdServer server;
    public SecureShellClientTests(SshdServer server) { this.server = server; }

    [Fact]
    public void RefusedKeyFallsBackToPassword() {
      Sftp sftp = new Sftp();
      sftp.SSHUser = SshdServer.User;
      sftp.SSHAcceptServerHostKey = new Certificate(CertStoreTypes.cstSSHPublicKeyFile, server.HostPublicKeyFile, "", "*");
      sftp.SSHAuthMode = SftpSSHAuthModes.amPublicKey;
      // The host key is not in the user's authorized keys, so the server refuses it.
      sftp.SSHCert = new Certificate(CertStoreTypes.cstPEMKeyFile, Path.Combine(server.Folder, "hostkey"), "", "*");
      sftp.SSHPassword = SshdServer.Password;
      sftp.SSHLogon("127.0.0.1", server.Port);
      Assert.True(sftp.Connected);
      sftp.SSHLogoff();
    }
  }
}
