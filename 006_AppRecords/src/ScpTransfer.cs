/*
 * Runs SCP uploads and downloads by running a remote scp command over an exec session channel,
 * exchanging the protocol's control lines (C, D, E, T) and one-byte acknowledgements. Public entry
 * points go through RunAction, which uses currentAction to allow only one action at a time and
 * dispatches to Upload or Download. Both open the channel with StartScpCommand and close it with
 * EndScpCommand in a finally block. Incoming channel data arrives in OnChannelRequest: during a
 * download's data phase it goes to outputStream, and otherwise it collects in responseBuffer for
 * ReadResponse and CheckServerResponse to parse. Interruption is cooperative: CheckForData sets
 * interrupted, and the transfer loops turn it into error 301 at their next CheckInterrupted.
 * ScpPathFlag holds a path paired with a flag.
 */
using System;
using System.IO;
namespace App.Records {
internal sealed class ScpTransfer : SecureShellClient {
  /// <summary>
  /// Code of the action being run: 0 idle, 1 reset, 3 download, 4 upload. Code 2 is accepted but
  /// does nothing. IsTransferring and OnChannelRequest test for 3 and 4.
  /// </summary>
  private int currentAction = 0;
  
  /// <summary>
  /// Exec session channel of the running scp command. CloseScpChannel sets it back to null even
  /// when closing fails.
  /// </summary>
  private SshChannel scpChannel = null;
  
  /// <summary>
  /// Sink supplied by the caller for downloads. When it is set, Download writes every file to it
  /// instead of creating local files, and calls uO on it at the end only when sy is true.
  /// </summary>
  private ByteSink downloadStream = null;
  
  /// <summary>
  /// Sink that OnChannelRequest writes file bytes into. It is either downloadStream or a stream
  /// Download created for one file, and it is set back to null after each file.
  /// </summary>
  private ByteSink outputStream = null;
  
  /// <summary>
  /// When set, Upload sends this stream's contents as a single file and ignores localFile.
  /// </summary>
  private ByteSink uploadStream = null;
  
  /// <summary>
  /// Receiver of every Notify* event. While it is null, all notifications are dropped.
  /// </summary>
  private sg eventTarget = null;
  
  /// <summary>
  /// Joined in front of remoteFile with '/' to form the remote target of both directions.
  /// </summary>
  private string remotePath = ProtocolConstants.Empty;
  
  private string remoteFile = ProtocolConstants.Empty;
  
  /// <summary>
  /// Local source for Upload, which may be a wildcard pattern or a directory, and local target for
  /// Download.
  /// </summary>
  private string localFile = ProtocolConstants.Empty;
  
  /// <summary>
  /// Set by CheckForData and cleared when RunAction starts a new action. CheckInterrupted turns it
  /// into error 301.
  /// </summary>
  private bool interrupted = false;
  
  /// <summary>
  /// Size taken from the current C header, or -1 between entries. OnChannelRequest stops receiving
  /// once bytesReceived reaches it.
  /// </summary>
  private long fileSize = -1L;
  
  private string currentLocalPath = ProtocolConstants.Empty;
  
  private string currentFileName = ProtocolConstants.Empty;
  
  private string currentRemotePath = ProtocolConstants.Empty;
  
  private long bytesReceived = 0L;
  
  /// <summary>
  /// Mode string placed in each C header on upload. Download overwrites it with the mode of each
  /// file it receives.
  /// </summary>
  private string filePermissions = "0600";
  
  /// <summary>
  /// Mode string placed in D lines on recursive upload. Download overwrites it with each received
  /// directory's mode.
  /// </summary>
  private string directoryPermissions = "0700";
  /// <summary>
  /// When false, an existing local file stops the download of that entry with error 1102.
  /// </summary>
  private bool overwrite = false;
  /// <summary>
  /// True while a download waits for file bytes. OnChannelRequest sends data to outputStream only
  /// while this is set.
  /// </summary>
  private bool receivingData = false;
  
  /// <summary>
  /// A single zero byte, the SCP acknowledgement, sent after control lines and after file data.
  /// </summary>
  private static byte[] ZeroByte = new byte[1];
  
  /// <summary>
  /// Collects channel data that is not file content until ReadResponse or CheckServerResponse
  /// consumes a complete reply.
  /// </summary>
  private ByteBuffer responseBuffer = new ByteBuffer();
  
  /// <summary>
  /// Separator used when building local paths. AppendSeparator and IsValidEntryName also treat '/'
  /// as a separator.
  /// </summary>
  private static char PathSeparator = FileSource.Xb();
  
  /// <summary>
  /// Adds the r flag to the command, makes Upload send subdirectories as D/E blocks, and makes
  /// Download expect several files.
  /// </summary>
  private bool recursiveMode = false;
  
  /// <summary>
  /// True from StartScpCommand until OnChannelDataEnd or OnChannelClosed. The loops in ReadResponse
  /// and Download stop once it is false.
  /// </summary>
  private bool commandActive = false;
  /// <summary>
  /// When true, warning replies (code 1104) during multi-file downloads raise error events instead
  /// of aborting the download.
  /// </summary>
  private bool ignoreWarning = true;
  
  /// <summary>
  /// WaitForServerResponse calls uH serverResponseWindow / 20 times, so the default of 20 gives one
  /// call.
  /// </summary>
  private int serverResponseWindow = 20;
  
  /// <summary>
  /// Time values in seconds for the T line. They are read from the local file on upload, or parsed
  /// from a T line on download and written back to the file when preserveFileTime is set.
  /// </summary>
  private int lastModifiedTime = 0;
  
  private int lastAccessedTime = 0;
  
  /// <summary>
  /// Adds the p flag to the command, sends or expects T lines, and applies the times to downloaded
  /// files.
  /// </summary>
  private bool preserveFileTime = false;
  
  /// <summary>
  /// Events are raised only when owner is an sg. AssignEventTargets can supply the target later.
  /// </summary>
  public ScpTransfer(object owner,object context) : base(owner,context)
  {
    if(owner is sg)
    {
      eventTarget=(sg)owner;
    }
    ((SshChannelBase)this).ru(true);
    ((SshChannelBase)this).rr(true);
    this.uf(EncodingHelper2.Utf8Charset);
    this.rZ(262144);
    this.uH(262144);
  }
  
  
  /// <summary>
  /// Only an sg replaces eventTarget. Any other target keeps the previous one but is still passed
  /// to the base class.
  /// </summary>
  public override void AssignEventTargets(object target) {
    if(target is sg)
    {
      eventTarget=(sg)target;
    }
    base.AssignEventTargets(target);
  }
  
  /// <summary>
  /// Runs any action code through RunAction, including 0 to interrupt and 1 to reset.
  /// </summary>
  public void SetGssapiMechanism(int action) {
    this.RunAction(action);
  }
  
  /// <summary>
  /// Sets localFile, the upload source or the download target.
  /// </summary>
  public void SetMacAlgorithms(string value) {
    localFile = value;
  }
  
  public string GetVersionString() {
    return localFile;
  }
  
  public string GetSendWindowSize() {
    return remotePath;
  }
  
  /// <summary>
  /// Sets remotePath, which is placed in front of remoteFile.
  /// </summary>
  public void SetHostKeyAlgorithms(string value) {
    remotePath = value;
  }
  
  public void SetRemoteFile(string value) {
    remoteFile = value;
  }
  
  public string GetCompressionAlgorithms() {
    return remoteFile;
  }
  
  public bool GetCipherAlgorithms() {
    return overwrite;
  }
  
  public void SetOverwriteFiles(bool value) {
    overwrite = value;
  }
  
  public string GetKexAlgorithms() {
    return this.filePermissions;
  }
  
  /// <summary>
  /// A null value is stored as ProtocolConstants.Empty, so the C header never contains null.
  /// </summary>
  public void AuthenticateUser(string value) {
    this.filePermissions = value != null ? value : ProtocolConstants.Empty;
  }
  
  /// <summary>
  /// Runs a download (action 3) on the calling thread and blocks until Download returns.
  /// </summary>
  public void GetMacAlgorithms() {
    this.RunAction(3);
  }
  
  /// <summary>
  /// Runs an upload (action 4) on the calling thread.
  /// </summary>
  public void GetHostKeyAlgorithms() {
    this.RunAction(4);
  }
  
  /// <summary>
  /// Action 0 starts nothing; it interrupts the running action through CheckForData.
  /// </summary>
  public override void rr() {
    this.RunAction(0);
  }
  
  /// <summary>
  /// Action 1 closes the scp channel and then resets the base client.
  /// </summary>
  protected internal override void ResetState() {
    this.RunAction(1);
  }
  
  public void SetDownloadStream(ByteSink stream) {
    downloadStream = stream;
  }
  
  public void SetUploadStream(ByteSink stream) {
    this.uploadStream = stream;
  }
  
  /// <summary>
  /// Each known name answers a query with its current value as text, or else assigns the value and
  /// returns Empty. Unknown names go to the base class. Booleans come back as True or False.
  /// </summary>
  protected internal override string ApplySetting(SettingsReader setting) {
    if ( setting.IsNamed("RecursiveMode") ) {
      if ( setting.IsQuery() ) {
        return "" + recursiveMode;
      }
      recursiveMode = setting.GetBoolValue();
    }
    else if ( setting.IsNamed("DirectoryPermissions") ) {
      if ( setting.IsQuery() ) {
        return this.directoryPermissions;
      }
      this.directoryPermissions = setting.GetValue();
    }
    else if ( setting.IsNamed("IgnoreWarning") ) {
      if ( setting.IsQuery() ) {
        return "" + ignoreWarning;
      }
      ignoreWarning = setting.GetBoolValue();
    }
    else if ( setting.IsNamed("ServerResponseWindow") ) {
      if ( setting.IsQuery() ) return "" + serverResponseWindow;
      // Values below 20 make WaitForServerResponse call uH zero times, because of integer
      // division.
      serverResponseWindow = setting.GetIntValue();
    }
    else if ( setting.IsNamed("LastModifiedTime") && setting.IsQuery() ) {
      return this.FormatTime(lastModifiedTime);
    }
    else if ( setting.IsNamed("LastAccessedTime") && setting.IsQuery() ) {
      return this.FormatTime(lastAccessedTime);
    }
    else if ( setting.IsNamed("PreserveFileTime") ) {
      if ( setting.IsQuery() ) return "" + preserveFileTime;
      preserveFileTime = setting.GetBoolValue();
    }
    else {
      return base.ApplySetting(setting);
    }
    return ProtocolConstants.Empty;
  }
  
  /// <summary>
  /// Interrupt request. A second call while already interrupted returns at once. After pulsing
  /// SyncRoot, it keeps calling uH outside the lock until IsTransferring reports neither an upload
  /// nor a download.
  /// </summary>
  internal override void CheckForData() {
    lock(SyncRoot) {
      if ( interrupted ) return;
      interrupted = true;
      if ( ReferenceEquals(((SshChannelBase)this).rc(), CollectionUtil.uy()) ) return;
      CollectionUtil.PulseAll(SyncRoot);
    }
    while ( this.IsTransferring() ) {
      ((SshChannelBase)this).uH();
    }
  }
  
  private bool IsTransferring() {
    lock(SyncRoot) {
      return currentAction == 3 || currentAction == 4;
    }
  }
  
  /// <summary>
  /// Called inside the transfer loops, so an interrupt surfaces as error 301 at the next chunk or
  /// wait.
  /// </summary>
  private void CheckInterrupted() {
    lock(SyncRoot) {
      if ( interrupted ) {
        throw new ProductException(301, "Interrupted.");
      }
    }
  }
  
  /// <summary>
  /// Example: a window of 100 gives 5 calls; 39 gives 1.
  /// </summary>
  private void WaitForServerResponse() {
    for(int i = 0; i < serverResponseWindow / 20; i++) ((SshChannelBase)this).uH();
  }
  
  /// <summary>
  /// Rejects a new action with error 143 while another is running, records the code under SyncRoot,
  /// then runs the work outside the lock. A ProductException goes to StoreErrorAndDisconnect, and
  /// the finally block calls ThrowPendingError before restoring the previous code.
  /// </summary>
  private void RunAction(int action) {
    int previousAction;
    lock(SyncRoot) {
      previousAction = currentAction;
      // Action 0 skips the busy check because it is aimed at whatever action is running.
      if ( action == 0 ) {
        this.CheckForData();
        return;
      }
      if ( currentAction != 0 ) {
        throw new ProductException(143, "Busy performing current action.");
      }
      switch (action) {
        case 1:
        case 2:
          break;
        default:
          // Every action except 1 and 2 first runs action 1 when IsConnected() is false. At that point
          // currentAction is still 0, and the lock on pm is re-entrant, so the nested RunAction
          // passes the busy check.
          if ( !(this.IsConnected()) ) {
            this.SetGssapiMechanism(1);
          }
          break;
      }
      currentAction = action;
      // Each action starts with interrupted cleared, so an interrupt made while idle does not
      // affect the next action.
      interrupted = false;
    }
    this.ClearPendingError();
    try {
      switch (action) {
        case 1:
          // Reset order: close the scp channel, reset the base, then clear the pending error
          // again.
          this.CloseScpChannel();
          base.ResetState();
          this.ClearPendingError();
          break;
        case 3:
          this.Download();
          break;
        case 4:
          this.Upload();
          break;
      }
    }
    catch(ProductException ex) {
      this.StoreErrorAndDisconnect(ex);
    }
    finally {
      this.ThrowPendingError();
      lock(SyncRoot) {
        // Restores the code seen on entry. For the nested reset started by the connect check, that
        // code is 0, so the outer action can still set its own.
        currentAction = previousAction;
        ((ProtocolConstants) this).uO();
      }
    }
  }
  
  /// <summary>
  /// Closes any earlier channel, opens a new session channel and execs "scp " plus the arguments,
  /// for example "scp -t /r/x". commandActive is set only after the request is sent.
  /// </summary>
  private void StartScpCommand(string arguments) {
    this.CloseScpChannel();
    scpChannel = this.OpenChannelOfType("session");
    string command = "scp " + arguments;
    this.LogMessage("SCP command: " + command);
    this.SendServiceRequest(scpChannel, "exec", command);
    commandActive = true;
  }
  
  private void EndScpCommand() {
    this.CloseScpChannel();
  }
  
  /// <summary>
  /// Walks the entries of localDirectory. Subdirectories are sent only in recursiveMode, as a D
  /// line, a recursive call and an E line. Files are sent only when Xn.H accepts their name against
  /// pattern. Per-entry errors become error events and the walk continues.
  /// </summary>
  private void UploadDirectory(string pattern, string localDirectory, string remoteDirectory) {
    FileSource directory;
    string message;
    string[] names;
    int i;
    string name, localEntryPath, remoteEntryPath;
    FileSource entry;
    string[] permissions;
    string command;
    // An empty directory part, as GetDirectoryName returns for "*.txt", stands for the current
    // directory.
    if ( localDirectory.Equals("") ) localDirectory = ".";
    directory = null;
    try {
      directory = new FileSource(localDirectory).Xd();
    }
    catch(IOException ex) {
      message = "Cannot open LocalFile: " + ProductException.MessageOrEmpty(ex);
      this.NotifyError(303, message, localDirectory, ProtocolConstants.Empty, remoteDirectory);
      return;
    }
    names = directory.Xs();
    if ( names == null ) return;
    for(i = 0; i < names.Length; i++) {
      name = names[i];
      this.CheckInterrupted();
      this.I(1);
      // Local paths use PathSeparator and remote paths always use '/'.
      localEntryPath = AppendSeparator(localDirectory, PathSeparator) + name;
      remoteEntryPath = AppendSeparator(remoteDirectory, '/') + name;
      try {
        entry = new FileSource(localEntryPath);
        if ( entry.XL() ) {
          if ( recursiveMode ) {
            permissions = new string[1];
            permissions[0] = this.directoryPermissions;
            this.NotifyStartTransfer(0, localEntryPath, ProtocolConstants.Empty, remoteEntryPath, permissions);
            // Builds a line such as "D0700 0 name" followed by ProtocolConstants.u. The size field
            // of a directory is always 0.
            string[] parts = new string[5];
            parts[0] = "D";
            parts[1] = permissions[0];
            parts[2] = " 0 ";
            parts[3] = QuoteIfNeeded(name);
            parts[4] = ProtocolConstants.u;
            command = string.Concat(parts);
            WriteChannelData(scpChannel, EncodingHelper2.Xr(command));
            this.UploadDirectory(pattern, localEntryPath, remoteEntryPath);
            // "E" closes the level opened by the D line, so the remote side returns to the parent
            // directory.
            command = "E" + ProtocolConstants.u;
            WriteChannelData(scpChannel, EncodingHelper2.Xr(command));
            this.NotifyEndTransfer(0, localEntryPath, ProtocolConstants.Empty, remoteEntryPath);
          }
        }
        else if ( Xn.H(name, pattern, !('/' == PathSeparator)) ) {
          this.UploadFile(localEntryPath, remoteEntryPath);
        }
      }
      catch(ProductException ex) {
        // Code 1001 comes from SendFileData when the connection is gone. It is rethrown to stop
        // the walk, while any other code only skips the entry.
        if ( ex.GetCode() == 1001 ) {
          throw ex;
        }
        this.NotifyError(ex.GetCode(), ex.Message, localEntryPath, name, remoteDirectory);
      }
    }
  }
  
  /// <summary>
  /// Throws 305 when Xk() is false and 303 when the stream cannot be created. In every case uO is
  /// called on the stream afterwards, and its IOException is ignored.
  /// </summary>
  private void UploadFile(string localPath, string remoteTarget) {
    FileSource file = new FileSource(localPath);
    if ( !file.Xk() ) {
      throw new ProductException(305, "Could not open file \"" + localPath + "\".");
    }
    ByteSink stream = null;
    try {
      stream = new FileBackedStream(localPath);
    }
    catch(IOException ex) {
      string message = "Cannot open LocalFile: " + ProductException.MessageOrEmpty(ex);
      throw new ProductException(303, message);
    }
    try {
      // Times are read first because SendFileData builds the T line from lastModifiedTime and
      // lastAccessedTime.
      this.UpdateFileTimes(localPath, true);
      // The remote target is split so that events report the file name and the remote directory
      // separately.
      this.SendFileData(stream, localPath, GetFileName(remoteTarget), GetDirectoryName(remoteTarget), file.XP());
    }
    finally {
      try {
        stream.uO();
      }
      catch(IOException ) {
      }
    }
  }
  
  /// <summary>
  /// Sends one file: an optional T line and a C header, each followed by an acknowledgement from
  /// ReadResponse. Then length bytes in 1024-byte chunks, a zero byte, and a final ReadResponse.
  /// </summary>
  private void SendFileData(ByteSink source, string localPath, string fileName, string remoteDirectory, long length) {
    string[] permissions;
    string timeLine, timeResponse, header, headerResponse;
    long sent;
    string message;
    byte[] buffer;
    int count;
    byte[] chunk;
    int percent;
    permissions = new string[1];
    permissions[0] = this.filePermissions;
    this.NotifyStartTransfer(0, localPath, fileName, remoteDirectory, permissions);
    if ( preserveFileTime ) {
      // With times 100 and 200, this line is "T100 0 200 0" followed by a newline.
      timeLine = "T" + lastModifiedTime + " 0 " + lastAccessedTime + " 0" + '\n';
      WriteChannelData(scpChannel, EncodingHelper2.Xr(timeLine));
      timeResponse = this.ReadResponse();
      // Warning and error replies are already thrown by ReadResponse, so any non-empty text here
      // is an unexpected line and becomes error 1103.
      if ( !(IsNullOrEmpty(timeResponse)) ) {
        throw new ProductException(1103, "SCP protocol error. " + timeResponse + ".");
      }
    }
    // Example: C0600 2048 "my file". The length is announced up front, so the loop below must
    // deliver exactly that many bytes.
    header = "C" + permissions[0] + " " + length + " " + QuoteIfNeeded(fileName) + ProtocolConstants.u;
    WriteChannelData(scpChannel, EncodingHelper2.Xr(header));
    headerResponse = this.ReadResponse();
    if ( !(IsNullOrEmpty(headerResponse)) ) {
      throw new ProductException(1103, "SCP protocol error. " + headerResponse + ".");
    }
    try {
      sent = 0L;
      this.WaitForServerResponse();
      ((SshChannelBase)this).rd(0);
      while ( sent < length ) {
        if ( !(this.IsConnected()) ) {
          message = "Encountered error while waiting for packet: server disconnected.";
          throw new ProductException(1001, message);
        }
        // Picks up error or warning replies sent mid-transfer without waiting, so a failure on the
        // remote side stops the upload early.
        this.CheckServerResponse();
        this.CheckInterrupted();
        ((ProtocolConstants) this).uO();
        buffer = new byte[1024];
        count = source.g(buffer, 0, buffer.Length);
        // A negative read count ends the loop even if fewer than length bytes were sent.
        if ( count < 0 ) {
          break;
        }
        this.WriteChannelDataChunked(scpChannel, buffer, 0, count);
        ((SshChannelBase)this).rd(0);
        sent += count;
        // With full 1024-byte reads this fires every 256 chunks.
        if ( sent % 262144L == 0L ) ((SshChannelBase)this).uH();
        chunk = EncodingHelper2.SubArray(buffer, 0, count);
        // Computed in double so the division does not round every partial value to 0. Example: 512
        // of 2048 bytes gives 25.
        percent = length != 0L ? (int)((double) sent / (double) length * 100) : -1;
        this.NotifyTransferProgress(0, localPath, fileName, remoteDirectory, sent, percent, chunk);
      }
      this.NotifyEndTransfer(0, localPath, fileName, remoteDirectory);
      // The zero byte ends the file data, and the following ReadResponse waits for the remote
      // acknowledgement.
      WriteChannelData(scpChannel, ScpTransfer.ZeroByte);
      this.ReadResponse();
    }
    catch(IOException ex) {
      message = "Cannot read file: " + ProductException.MessageOrEmpty(ex);
      // Read failures on the local source become error 305.
      throw new ProductException(305, message);
    }
    catch(ProductException ex) {
      // Makes one pass over the reply buffer without waiting before ex is rethrown.
      this.ReadResponse(true);
      throw ex;
    }
  }
  
  /// <summary>
  /// Checks the settings, builds the scp -t options, then picks the source. That is uploadStream, a
  /// wildcard or directory localFile walked by UploadDirectory, or a single file. EndScpCommand
  /// runs whatever the outcome.
  /// </summary>
  private void Upload() {
    string message, remoteTarget;
    bool isDirectory;
    string options;
    long length;
    string localDirectory, pattern;
    FileSource localEntry;
    lock(SyncRoot) {
      if ( IsNullOrEmpty(remoteFile) && IsNullOrEmpty(remotePath) ) {
        message = "You must set RemoteFile or RemotePath before attempting a download or upload.";
        throw new ProductException(1101, message);
      }
      if ( this.uploadStream == null && IsNullOrEmpty(localFile) ) {
        message = "You must set LocalFile or UploadStream before attempting to upload.";
        throw new ProductException(1101, message);
      }
      // Example: remotePath /r and remoteFile x give /r/x. An empty remotePath leaves just x.
      remoteTarget = AppendSeparator(remotePath, '/') + remoteFile;
      isDirectory = false;
      // Example: with preserveFileTime and recursiveMode both set, the options are "-tpr ". The
      // trailing space separates them from the target.
      options = "-t" + (preserveFileTime ? "p" : "") + (recursiveMode ? "r " : " ");
      try {
        if ( this.uploadStream != null ) {
          this.StartScpCommand(options + QuoteIfNeeded(remoteTarget));
          try {
            length = 0L;
            try {
              // If uW throws, length stays 0 and the C header announces an empty file.
              length = this.uploadStream.uW();
            }
            catch(IOException ) {
            }
            // A stream has no local file to take times from, so an empty path is passed.
            this.UpdateFileTimes("", true);
            this.SendFileData(this.uploadStream, ProtocolConstants.Empty, GetFileName(remoteTarget), GetDirectoryName(remoteTarget), length);
          }
          finally {
            // uO is called on uploadStream only when sy is true.
            if ( sy ) {
              try {
                this.uploadStream.uO();
              }
              catch(IOException ) {
              }
            }
          }
        }
        else {
          localDirectory = ProtocolConstants.Empty;
          pattern = "*";
          if ( HasWildcard(localFile) ) {
            isDirectory = true;
            localDirectory = GetDirectoryName(localFile);
            pattern = GetFileName(localFile);
          }
          else {
            localEntry = new FileSource(localFile);
            if ( localEntry.XL() ) {
              isDirectory = true;
              localDirectory = localFile;
            }
          }
          if ( isDirectory ) {
            // For directory uploads the last segment of the target is dropped: /r/x becomes /r,
            // and the command targets /r/.
            remoteTarget = GetDirectoryName(remoteTarget);
            this.StartScpCommand(options + QuoteIfNeeded(AppendSeparator(remoteTarget, '/')));
            this.UploadDirectory(pattern, localDirectory, remoteTarget);
          }
          else {
            this.StartScpCommand(options + QuoteIfNeeded(remoteTarget));
            this.UploadFile(localFile, remoteTarget);
          }
        }
      }
      finally {
        this.EndScpCommand();
      }
    }
  }
  
  /// <summary>
  /// Checks the settings, starts scp -f, then handles one control line per pass: T stores times, D
  /// opens a local directory level, E closes one, and C receives a file. OnChannelRequest delivers
  /// the bytes while this method waits.
  /// </summary>
  private void Download() {
    string message, remoteSource, options;
    bool multipleFiles;
    ObjectList directories;
    string response;
    fW tokens;
    string token, header;
    int spaceIndex;
    string mode;
    long size;
    string name;
    FileSource localEntry;
    bool localIsDirectory, createdStream;
    string[] modes;
    lock(SyncRoot) {
      if ( downloadStream == null && IsNullOrEmpty(localFile) ) {
        message = "You must set LocalFile or DownloadStream before attempting to download.";
        throw new ProductException(1101, message);
      }
      if ( IsNullOrEmpty(remoteFile) && IsNullOrEmpty(remotePath) ) {
        message = "You must set RemoteFile or RemotePath before attempting a download or upload.";
        throw new ProductException(1101, message);
      }
      remoteSource = AppendSeparator(remotePath, '/') + remoteFile;
      // -f makes the remote scp send. The p and r flags follow, as on upload.
      options = "-f" + (preserveFileTime ? "p" : "") + (recursiveMode ? "r " : " ");
      // Several files are expected when recursing or when the remote path contains *, ? or <. This
      // decides how warnings are handled and how local paths are built.
      multipleFiles = recursiveMode || HasWildcard(remoteSource);
      this.StartScpCommand(options + QuoteIfNeeded(remoteSource));
      // With reportOnly false, a pj that is already set is thrown before any data is requested.
      this.ReportOrThrow(pj, ProtocolConstants.Empty, ProtocolConstants.Empty, ProtocolConstants.Empty, false);
      // This first zero byte tells the remote scp to start sending.
      WriteChannelData(scpChannel, ZeroByte);
      try {
        // Stack of directory names pushed by D lines and popped by E lines. BuildPath turns it
        // into nested paths.
        directories = new ObjectList();
        while ( this.IsConnected() && commandActive ) {
          // Per-entry state is reset so events and OnChannelRequest never see values from the
          // previous entry.
          this.currentLocalPath = ProtocolConstants.Empty;
          currentFileName = ProtocolConstants.Empty;
          currentRemotePath = ProtocolConstants.Empty;
          fileSize = -1L;
          receivingData = false;
          bytesReceived = 0L;
          pj = null;
          response = ProtocolConstants.Empty;
          // Empty results are acknowledgements, so reading continues until a control line arrives
          // or the command ends. When warnings are tolerated, a 1104 only raises an error event.
          while ( IsNullOrEmpty(response) && commandActive ) {
            try {
              response = this.ReadResponse();
            }
            catch(ProductException ex) {
              this.ReportOrThrow(ex, ProtocolConstants.Empty, ProtocolConstants.Empty, ProtocolConstants.Empty, ignoreWarning && multipleFiles && ex.GetCode() == 1104);
            }
          }
          // The command has ended: one last pass over buffered replies, then the loop exits.
          if ( !(commandActive) ) {
            try {
              this.ReadResponse(true);
            }
            catch(ProductException ex) {
              this.ReportOrThrow(ex, ProtocolConstants.Empty, ProtocolConstants.Empty, ProtocolConstants.Empty, ignoreWarning && multipleFiles && ex.GetCode() == 1104);
            }
            break;
          }
          this.ReportOrThrow(pj, ProtocolConstants.Empty, ProtocolConstants.Empty, ProtocolConstants.Empty, false);
          if ( response.StartsWith("T") ) {
            tokens = new fW(EncodingHelper2.SubstringFrom(response, 1), " ", false);
            lastModifiedTime = 0;
            lastAccessedTime = 0;
            // For "T100 0 200 0": 100 sets lastModifiedTime, the first 0 leaves lastAccessedTime
            // at 0, 200 sets it, and the last 0 reaches break. Tokens that fail to parse are
            // skipped.
            while ( tokens.XP() ) {
              token = tokens.Xg();
              if ( token.Trim().Length > 0 ) {
                try {
                  if ( lastModifiedTime == 0 ) {
                    lastModifiedTime = int.Parse(token);
                  }
                  else if ( lastAccessedTime == 0 ) {
                    lastAccessedTime = int.Parse(token);
                  }
                  else {
                    break;
                  }
                }
                catch(Exception ) {
                }
              }
            }
            WriteChannelData(scpChannel, ZeroByte);
          }
          else if ( response.StartsWith("E") ) {
            // The closing event uses the path of the directory being closed, built before its name
            // is removed from the stack.
            currentRemotePath = BuildPath(GetDirectoryName(remoteSource), directories, '/');
            this.currentLocalPath = BuildPath(localFile, directories, PathSeparator);
            this.NotifyEndTransfer(1, this.currentLocalPath, ProtocolConstants.Empty, currentRemotePath);
            directories.RemoveAt(directories.Count - 1);
            WriteChannelData(scpChannel, ZeroByte);
          }
          else {
            // Only the first two spaces split fields. For "C0644 1234 my file" the mode is 0644,
            // the size is 1234 and the name is "my file".
            header = response.Trim();
            spaceIndex = header.IndexOf(' ');
            mode = EncodingHelper2.Substring(header, 1, spaceIndex);
            header = EncodingHelper2.SubstringFrom(header, spaceIndex + 1);
            spaceIndex = header.IndexOf(' ');
            size = EncodingHelper2.rr(EncodingHelper2.Substring(header, 0, spaceIndex), 10);
            name = EncodingHelper2.SubstringFrom(header, spaceIndex + 1);
            // Only single-component names are accepted, so each received entry maps to one level
            // under the local target.
            if ( (response.StartsWith("D") || response.StartsWith("C")) && !IsValidEntryName(name) ) {
              message = "SCP protocol error. Invalid file name: " + name + ".";
              throw new ProductException(1103, message);
            }
            if ( response.StartsWith("D") ) {
              directories.Add(name);
              currentRemotePath = BuildPath(GetDirectoryName(remoteSource), directories, '/');
              // A directory named d1 under local target out gives out/d1/ with PathSeparator.
              this.currentLocalPath = BuildPath(localFile, directories, PathSeparator);
              this.directoryPermissions = mode;
              modes = new string[1];
              modes[0] = mode;
              this.NotifyStartTransfer(1, this.currentLocalPath, ProtocolConstants.Empty, currentRemotePath, modes);
              localEntry = new FileSource(this.currentLocalPath);
              localEntry.Xc();
              WriteChannelData(scpChannel, ZeroByte);
            }
            else {
              if ( response.StartsWith("C") ) {
                currentRemotePath = BuildPath(GetDirectoryName(remoteSource), directories, '/');
                currentFileName = name;
                localIsDirectory = false;
                // For a single file, localFile is used as is unless localIsDirectory comes back
                // true. Then the name is appended, as in multi-file mode: out becomes out/a.txt.
                if ( !(multipleFiles) ) {
                  this.currentLocalPath = localFile;
                  localIsDirectory = new FileSource(this.currentLocalPath).XL();
                }
                if ( multipleFiles || localIsDirectory ) {
                  this.currentLocalPath = BuildPath(localFile, directories, PathSeparator) + currentFileName;
                }
                modes = new string[1];
                modes[0] = mode;
                this.NotifyStartTransfer(1, this.currentLocalPath, currentFileName, currentRemotePath, modes);
                fileSize = size;
                this.filePermissions = mode;
              }
              else {
                // Any other leading letter becomes error 1103 and is thrown, since reportOnly is
                // false.
                message = "SCP protocol error. " + EncodingHelper2.SubstringFrom(response, 1);
                this.ReportOrThrow(new ProductException(1103, message), ProtocolConstants.Empty, ProtocolConstants.Empty, ProtocolConstants.Empty, false);
                continue;
              }
              this.CheckInterrupted();
              createdStream = false;
              // A caller stream is reused for every file. Otherwise a new LP is made for each
              // file.
              outputStream = downloadStream;
              if ( outputStream == null ) {
                localEntry = new FileSource(this.currentLocalPath);
                // With overwrite off and Xk() true, the entry is refused. The error is an event in
                // multi-file mode and thrown otherwise, and SendErrorMessage tells the remote
                // side.
                if ( !(overwrite) && localEntry.Xk() ) {
                  message = "Cannot download file: LocalFile exists and Overwrite is set to false.";
                  this.ReportOrThrow(new ProductException(1102, message), this.currentLocalPath, currentFileName, currentRemotePath, multipleFiles);
                  this.SendErrorMessage(message);
                  continue;
                }
                try {
                  outputStream = new LP(this.currentLocalPath, !(overwrite));
                }
                catch(IOException ex) {
                  message = "Cannot create file: " + ProductException.MessageOrEmpty(ex);
                  this.ReportOrThrow(new ProductException(306, message), ProtocolConstants.Empty, ProtocolConstants.Empty, ProtocolConstants.Empty, multipleFiles);
                  this.SendErrorMessage(message);
                  continue;
                }
                createdStream = true;
              }
              try {
                try {
                  receivingData = true;
                  // This acknowledgement starts the file data. From here OnChannelRequest writes
                  // bytes to outputStream until fileSize is reached, or sets pj when a write
                  // fails.
                  WriteChannelData(scpChannel, ZeroByte);
                  // Ends when OnChannelRequest clears receivingData or pj is set. A disconnect or
                  // interrupt throws and is caught below into pj.
                  while ( receivingData && pj == null ) {
                    ((SshChannelBase)this).uH();
                    if ( !(this.IsConnected()) ) {
                      message = "Encountered error while waiting for packet: server disconnected.";
                      throw new ProductException(1001, message);
                    }
                    this.CheckInterrupted();
                    if ( this.ReportOrThrow(pj, this.currentLocalPath, currentFileName, currentRemotePath, multipleFiles) ) {
                      break;
                    }
                  }
                  // Acknowledges the end of the file data.
                  WriteChannelData(scpChannel, ZeroByte);
                  this.NotifyEndTransfer(1, this.currentLocalPath, currentFileName, currentRemotePath);
                }
                catch(ProductException ex) {
                  pj = ex;
                }
              }
              finally {
                // Cleared even on error, so later packets go to responseBuffer again.
                receivingData = false;
                if ( outputStream != null ) {
                  try {
                    outputStream.un();
                  }
                  catch(IOException ) {
                  }
                  // uO is called only on streams created here. downloadStream is handled once,
                  // after the loop.
                  if ( createdStream ) {
                    try {
                      outputStream.uO();
                    }
                    catch(IOException ) {
                    }
                  }
                  outputStream = null;
                }
              }
              this.UpdateFileTimes(this.currentLocalPath, false);
              // Only code 201 in pj ends the whole download at this point.
              if ( pj != null && pj.GetCode() == 201 ) {
                throw pj;
              }
            }
          }
        }
        if ( downloadStream != null && sy) {
          try {
            downloadStream.uO();
          }
          catch(IOException ) {
          }
        }
      }
      finally {
        this.EndScpCommand();
      }
    }
  }
  
  /// <summary>
  /// Errors while closing are swallowed, and scpChannel is set to null in every case.
  /// </summary>
  private void CloseScpChannel() {
    try {
      try {
        if ( scpChannel != null ) {
          this.CloseChannelResources(scpChannel);
        }
      }
      catch(Exception ) {
      }
    }
    finally {
      scpChannel = null;
    }
  }
  
  /// <summary>
  /// Builds a reply that starts with 1, the SCP warning code, followed by text and
  /// ProtocolConstants.pb.
  /// </summary>
  private void SendErrorMessage(string text) {
    ByteBuffer message = new ByteBuffer();
    message.uy(1);
    message.uj(text);
    message.uO(ProtocolConstants.pb);
    WriteChannelData(scpChannel, message.Xk());
  }
  
  private string ReadResponse() {
    return this.ReadResponse(false);
  }
  
  /// <summary>
  /// Waits for one reply while the command is active. When Xr(0) is 0 it consumes one
  /// acknowledgement and returns an empty string. When it is 1 or 2 it throws 1104 or 1103 with the
  /// text up to pb. Anything else is returned as a line up to pb.
  /// </summary>
  private string ReadResponse(bool returnEarly) {
    string line = ProtocolConstants.Empty;
    while ( commandActive || returnEarly ) {
      int end;
      string text;
      int code;
      string message;
      lock(SyncRoot) {
        ((SshChannelBase)this).uH();
        if ( responseBuffer.Xv() > 0 ) {
          if ( responseBuffer.Xr(0) == 0 ) {
            responseBuffer.W(0, 1);
            break;
          }
          else if ( responseBuffer.Xr(0) == 1 || responseBuffer.Xr(0) == 2 ) {
            end = responseBuffer.XH(ProtocolConstants.pb);
            if ( end > 0 ) {
              text = EncodingHelper2.uZ(responseBuffer.y(1, end));
              // 1 is a warning (1104) and 2 a fatal error (1103). The whole reply is removed
              // before throwing, so it is not seen twice.
              code = responseBuffer.Xr(0) == 1 ? 1104 : 1103;
              responseBuffer.W(0, end + 1);
              throw new ProductException(code, text);
            }
          }
          else {
            end = responseBuffer.XH(ProtocolConstants.pb);
            if ( end > 0 ) {
              line = EncodingHelper2.uZ(responseBuffer.y(0, end));
              responseBuffer.W(0, end + 1);
              break;
            }
          }
        }
      }
      // With returnEarly only one pass is made, and whatever line was found is returned, possibly
      // empty.
      if ( returnEarly ) return line;
      // Without data and without a connection the wait cannot finish, so it fails with 1001.
      if ( !(this.IsConnected()) ) {
        message = "Encountered error while waiting for packet: server disconnected.";
        throw new ProductException(1001, message);
      }
    }
    return line;
  }
  
  /// <summary>
  /// Version of ReadResponse that never waits or calls uH. It drops acknowledgements and lines and
  /// throws only on replies starting with 1 or 2, for use during upload.
  /// </summary>
  private void CheckServerResponse() {
    int end;
    string text;
    int code;
    if ( responseBuffer.Xv() > 0 ) {
      if ( responseBuffer.Xr(0) == 0 ) {
        responseBuffer.W(0, 1);
      }
      else if ( responseBuffer.Xr(0) == 1 || responseBuffer.Xr(0) == 2 ) {
        end = responseBuffer.XH(ProtocolConstants.pb);
        if ( end > 0 ) {
          text = EncodingHelper2.uZ(responseBuffer.y(1, end));
          code = responseBuffer.Xr(0) == 1 ? 1104 : 1103;
          responseBuffer.W(0, end + 1);
          throw new ProductException(code, text);
        }
      }
      else {
        end = responseBuffer.XH(ProtocolConstants.pb);
        if ( end > 0 ) {
          responseBuffer.W(0, end + 1);
        }
      }
    }
  }
  
  /// <summary>
  /// Returns false for a null error. Otherwise it raises an error event and returns true when
  /// reportOnly is set, or throws the error.
  /// </summary>
  private bool ReportOrThrow(ProductException error, string localPath, string fileName, string remoteDirectory, bool reportOnly) {
    if ( error != null ) {
      if ( reportOnly ) {
        this.NotifyError(error.GetCode(), error.Message, localPath, fileName, remoteDirectory);
      }
      else {
        throw error;
      }
      return true;
    }
    return false;
  }
  
  private string FormatTime(int seconds) {
    // 1000L keeps the product in long. For seconds = 2000000000, an int product would overflow.
    return new SftpTimestamp(seconds * 1000L).e("MM/dd/yyyy HH:mm:ss");
  }
  
  /// <summary>
  /// With read true, it loads the times to send, both zero unless preserveFileTime is set. With
  /// read false, it applies lastModifiedTime to path after a download.
  /// </summary>
  private void UpdateFileTimes(string path, bool read) {
    FileSource file;
    long time;
    if ( read ) {
      lastModifiedTime = lastAccessedTime = 0;
      if ( preserveFileTime ) {
        if ( new FileSource(path).Xk() ) {
          file = new FileSource(path);
          // Xg() is divided by 1000 and lastAccessedTime copies the same value, so a T line sends
          // the two times equal.
          lastModifiedTime = (int)(file.Xg() / 1000L);
          lastAccessedTime = lastModifiedTime;
        }
        else {
          // Without a source file, the time comes from a new SftpTimestamp, divided by 1000 like
          // the file time.
          lastModifiedTime = (int)(new SftpTimestamp().rX() / 1000L);
          lastAccessedTime = lastModifiedTime;
        }
      }
    }
    else {
      try {
        if ( preserveFileTime ) {
          time = lastModifiedTime * 1000L;
          new FileSource(path).un(time);
        }
      }
      catch(Exception ) {
        // A failure to set the time becomes error event 1105 and does not abort the transfer.
        this.NotifyError(1105, "Failed to set the file time.(file:" + path + ")");
      }
    }
  }
  
  /// <summary>
  /// During a download's data phase, bytes go to outputStream up to the remaining fileSize. Any
  /// other non-empty data goes into responseBuffer for the reply parsers.
  /// </summary>
  protected internal override void OnChannelRequest(SshChannel channel, SshPacket packet) {
    byte[] data = packet.rO();
    int count, percent;
    string message;
    if ( currentAction == 3 && receivingData ) {
      try {
        // Example: fileSize 1000, 900 already received and a 300-byte packet give count 100, and
        // receivingData turns false.
        count = (int) System.Math.Min(fileSize - bytesReceived, (long) data.Length);
        bytesReceived += count;
        if ( outputStream != null ) {
          outputStream.m(data, 0, count);
        }
        data = EncodingHelper2.SubArray(data, 0, count);
        // A zero-size file reports -1 instead of dividing by zero.
        percent = fileSize != 0L ? (int)((double) bytesReceived / (double) fileSize * 100) : -1;
        this.NotifyTransferProgress(1, this.currentLocalPath, currentFileName, currentRemotePath, bytesReceived, percent, data);
        if ( bytesReceived >= fileSize ) {
          receivingData = false;
        }
      }
      catch(IOException ex) {
        message = "Cannot write LocalFile: " + ProductException.MessageOrEmpty(ex);
        // A write failure is stored in pj as 304, which ends the waiting loop in Download.
        pj = new ProductException(304, message);
        receivingData = false;
      }
    }
    else if ( data.Length > 0 ) {
      responseBuffer.uO(data);
    }
  }
  
  private static bool IsNullOrEmpty(string value) {
    return value == null || !(value.Length > 0);
  }
  
  /// <summary>
  /// Rejects empty, ".", ".." and any name containing '/' or PathSeparator.
  /// </summary>
  private static bool IsValidEntryName(string name) {
    return !IsNullOrEmpty(name) && !name.Equals(".") && !name.Equals("..")
      && name.IndexOf('/') < 0 && name.IndexOf(PathSeparator) < 0;
  }
  
  /// <summary>
  /// Example: base out, parts d1 and d2, separator '/' give out/d1/d2/. An empty base gives d1/d2/.
  /// </summary>
  private static string BuildPath(string basePath, ObjectList parts, char separator) {
    basePath = AppendSeparator(basePath, separator);
    for(int i = 0; i < parts.Count; i++) {
      basePath = basePath + (string) parts.Xr(i) + separator;
    }
    return basePath;
  }
  
  /// <summary>
  /// Empty input returns Empty. A path ending in either separator is returned unchanged, so "/r/"
  /// stays "/r/" and "/r" becomes "/r/".
  /// </summary>
  private static string AppendSeparator(string path, char separator) {
    char last;
    if ( IsNullOrEmpty(path) ) {
      return ProtocolConstants.Empty;
    }
    last = path[path.Length - 1];
    if ( last == PathSeparator || last == '/' ) {
      return path;
    }
    return path + separator;
  }
  
  /// <summary>
  /// Already-quoted paths and paths with no space or backslash are returned unchanged. "my file"
  /// becomes "\"my file\"".
  /// </summary>
  private static string QuoteIfNeeded(string path) {
    if ( IsNullOrEmpty(path) ) return path;
    if ( path[0] == '"' && path[path.Length - 1] == '"' ) return path;
    if ( path.IndexOf(' ') < 0 && path.IndexOf('\\') < 0 ) return path;
    return "\"" + path + "\"";
  }
  
  /// <summary>
  /// '*', '?' and '&lt;' all count as wildcards.
  /// </summary>
  private static bool HasWildcard(string path) {
    for(int i = 0; i < path.Length; i++) {
      if ( path[i] == '*' || path[i] == '?' || path[i] == '<' ) {
        return true;
      }
    }
    return false;
  }
  
  /// <summary>
  /// Index of the later of the last '/' and the last '\\', or -1 when there is neither.
  /// </summary>
  private static int LastSeparatorIndex(string path) {
    int backslash = path.LastIndexOf('\\');
    int index = path.LastIndexOf('/');
    if ( backslash > index ) index = backslash;
    return index;
  }
  
  /// <summary>
  /// Examples: "/a" gives "/", "a" gives "", "C:\\x" keeps "C:\\", and "a/b/c" gives "a/b".
  /// </summary>
  private static string GetDirectoryName(string path) {
    int index = LastSeparatorIndex(path);
    if ( index == 0 ) return EncodingHelper2.Substring(path, 0, 1);
    if ( index == -1 ) return "";
    if ( index > 1 && path[index - 1] == ':' ) return EncodingHelper2.Substring(path, 0, index + 1);
    return EncodingHelper2.Substring(path, 0, index);
  }
  
  /// <summary>
  /// Example: "a/b/c.txt" gives "c.txt". A path without a separator comes back whole.
  /// </summary>
  private static string GetFileName(string path) {
    int index = LastSeparatorIndex(path);
    if ( index == -1 ) {
      return path;
    }
    return EncodingHelper2.SubstringFrom(path, index + 1);
  }
  
  /// <summary>
  /// Either end-of-data or channel close stops the waits that depend on commandActive.
  /// </summary>
  protected internal override void OnChannelDataEnd(SshChannel channel) {
    commandActive = false;
  }
  
  protected internal override void OnChannelClosed(SshChannel channel) {
    commandActive = false;
  }
  
  
  public override void NotifyConnected(int statusCode, string description) {
    if (eventTarget != null) {
      eventTarget.FireConnected(statusCode, description);
    }
  }
  
  
  /// <summary>
  /// detail is not passed to FireConnectionStatus.
  /// </summary>
  public override void NotifyConnectionStatus(string connectionEvent, int statusCode, string description, string detail) {
    if (eventTarget != null) {
      eventTarget.FireConnectionStatus(connectionEvent, statusCode, description);
    }
  }
  
  
  public override void NotifyDisconnected(int statusCode, string description) {
    if (eventTarget != null) {
      eventTarget.FireDisconnected(statusCode, description);
    }
  }
  
  
  public void NotifyEndTransfer(int direction, string localPath, string fileName, string remoteDirectory) {
    if (eventTarget != null) {
      eventTarget.FireEndTransfer(direction, localPath, fileName, remoteDirectory);
    }
  }
  
  
  /// <summary>
  /// The short form reports the error with empty path, file and directory values.
  /// </summary>
  public override void NotifyError(int errorCode, string description) {
    this.NotifyError(errorCode, description, ProtocolConstants.Empty, ProtocolConstants.Empty, ProtocolConstants.Empty);
  }
  
  
  public void NotifyError(int errorCode, string description, string localPath, string fileName, string remoteDirectory) {
    if (eventTarget != null) {
      eventTarget.FireError(errorCode, description, localPath, fileName, remoteDirectory);
    }
  }
  
  
  public void NotifyStartTransfer(int direction, string localPath, string fileName, string remoteDirectory, string[] permissions) {
    if (eventTarget != null) {
      eventTarget.FireStartTransfer(direction, localPath, fileName, remoteDirectory, permissions);
    }
  }
  
  
  public void NotifyTransferProgress(int direction, string localPath, string fileName, string remoteDirectory, long bytesTransferred, int percentDone, byte[] text) {
    if (eventTarget != null) {
      eventTarget.FireTransfer(direction, localPath, fileName, remoteDirectory, bytesTransferred, percentDone, text);
    }
  }
  
}

/// <summary>
/// Holds a path and an enabled flag. Clone returns a new instance with the same two values.
/// </summary>
internal sealed class ScpPathFlag {
  
  private string path = ProtocolConstants.Empty;
  private bool enabled = false;
  
  public ScpPathFlag() {
  }
  
  public ScpPathFlag(string path,bool enabled) {
    this.path = path;
    this.enabled = enabled;
  }
  
  
  public string GetPath() {
    return this.path;
  }
  
  public void SetPath(string path) {
    this.path = path;
  }
  
  
  public bool IsEnabled() {
    return enabled;
  }
  
  public void SetEnabled(bool enabled) {
    this.enabled = enabled;
  }
  
  
  public object Clone() {
    return new ScpPathFlag(this.path,enabled);
  }
  
}
}
