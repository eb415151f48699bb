/*
 * Implements the client side of FTP. It parses control-channel replies, runs commands against
 * them, sets up active-mode data connections from a rotating local port range, and parses
 * passive-mode addresses. Supporting pieces are a time-limited directory listing cache, a file
 * logger, directory path normalization, expiring cached flags and a per-second transfer rate
 * limiter. Bytes read by FtpCommand.Receive are decoded, split into whole lines and fed one at a
 * time to FtpReply.ConsumeLine until a line without the continuation marker arrives. Command
 * subclasses then switch on Reply.Code and record an FtpCommandException in Error on failure.
 * DataConnectionOptions is shared by PortEntry and the data connections, and ListCache is guarded
 * by two reader-writer locks.
 */
using System.Reflection;
using System.Text;
using System;
using System.Net;
using System.IO;
using System.Net.Sockets;
using Ftp.PathString;
using System.Collections;
using System.Threading;
using System.Net.Security;
using System.Security.Authentication;
using System.Text.RegularExpressions;
using System.Runtime.CompilerServices;
using MELVALOR.IO;
using MELVALOR.Net;
using Ftp.Net.Command;
using Ftp.Net.DataConnection;
namespace MELVALOR.Net {
public class ServerConnectException : Exception {
internal ServerConnectException():base("サーバーへの接続に失敗しました") {
}
}
public class ActivePortOpenException : Exception {
internal ActivePortOpenException():base(" Active接続用のポート準備に失敗しました") {
}
}
internal class ProtocolException : Exception {
internal ProtocolException() {
}
}
public class ResposeTimeOutException : Exception {
internal ResposeTimeOutException():base("サーバーからのレスポンスがありませんでした。\r\n"+ "通信はタイムアウトしました。") {
}
internal ResposeTimeOutException(string s):base(s) {
}
}
internal class FtpCommandException : Exception {
internal readonly Ftp.Net.Command.ResponseCode Command;
public readonly int ReplyCode;
public readonly string Argument;
public readonly string ResponseText;
/// <summary>
/// The message joins the numeric reply code, the command text and the text of the reply line with
/// that code. If no line carries the code, GetLineText yields null and the concatenation adds
/// nothing for it.
/// </summary>
internal FtpCommandException(Ftp.Net.Command.FtpReply ftpCommand, string commandString):base("予期せぬエラーが発生しました"+ "(code = "+ ftpCommand.Code.ToString()+ ")\r\n"+ commandString+ "\r\n"+ ftpCommand.GetLineText((int)ftpCommand.Code)) {
Command = ftpCommand.Code;
Argument = commandString;
// Null when the reply holds no line with the final code.
ResponseText = ftpCommand.GetLineText((int)Command);
ReplyCode = (int)Command;
}
internal FtpCommandException(Ftp.Net.Command.FtpReply ftpCommand, string commandString, string message):base(message) {
Command = ftpCommand.Code;
Argument = commandString;
ResponseText = ftpCommand.GetLineText((int)Command);
ReplyCode = (int)Command;
}
/// <summary>
/// Used when there is no server reply to quote, for example when the local listening port could not
/// be opened, so the text fields are empty.
/// </summary>
internal FtpCommandException(Ftp.Net.Command.ResponseCode code, string message):base(message) {
this.Command = code;
this.Argument = string.Empty;
this.ResponseText = string.Empty;
ReplyCode = (int)this.Command;
}
}
}
namespace Ftp.Net.Command {
internal partial class FtpReply {
/// <summary>
/// Raw reply lines, including their CRLF, appended in the order they were consumed.
/// </summary>
private string responseMessage;
/// <summary>
/// Code of the most recently consumed line; Code exposes it as the reply's result.
/// </summary>
private int responseCode;
/// <summary>
/// One ReplyLine per distinct code; lines sharing a code are merged into a single entry.
/// </summary>
private ArrayList responseArray;
/// <summary>
/// Counts entries whose last merged line had no '-' marker. Receive treats any value above zero as
/// a finished reply.
/// </summary>
public int CompleteLineCount {
get {
int count;
count = 0;
{
IEnumerator enumerator = responseArray.GetEnumerator();
while (enumerator.MoveNext()) {ReplyLine line = (ReplyLine)enumerator.Current;if (!line.IsContinued) {
count++;}
}
}return count;
}
}
public string Text {
get {
return responseMessage;
}
}
/// <summary>
/// Returns the merged text of the first entry with the code, or null if there is none.
/// </summary>
public string GetLineText(int code) {
{
IEnumerator enumerator = responseArray.GetEnumerator();
while (enumerator.MoveNext()) {ReplyLine line = (ReplyLine)enumerator.Current;if (line.Code==code) {
return line.FtpMessage;}
}
}return null;
}
public ResponseCode Code {
get {
return (ResponseCode)responseCode;
}
}
public FtpReply() {
responseArray = new ArrayList();
responseMessage = string.Empty;
}
/// <summary>
/// The new reply shares the same ArrayList instance as the copy, so later ConsumeLine calls on
/// either object affect both. Only the code is replaced.
/// </summary>
public FtpReply(FtpReply copy, ResponseCode newCode) {
responseArray = copy.responseArray;
responseMessage = copy.responseMessage;
responseCode = (int)newCode;
}
public void Reset() {
responseArray = new ArrayList();
responseMessage = string.Empty;
responseCode = 0;
}
public bool HasCompleteCode(ResponseCode code) {
{
IEnumerator enumerator = responseArray.GetEnumerator();
while (enumerator.MoveNext()) {ReplyLine line = (ReplyLine)enumerator.Current;if (line.Code==(int)code&&!line.IsContinued) {
return true;}
}
}return false;
}
/// <summary>
/// Consumes at most one CRLF-terminated line per call and returns the rest; without a CRLF the
/// input comes back unchanged, which callers use to stop looping. For example, "250-first\r\n250
/// done\r\n" needs two calls. The first records code 250 as continued; the second merges "done\r\n"
/// into that entry and clears IsContinued.
/// </summary>
public string ConsumeLine(string str, string crlf) {
string remaining;
remaining = str;
if (remaining.Contains(crlf)) {
int index = remaining.IndexOf(crlf,StringComparison.Ordinal);
string line = remaining.Substring(0,index+crlf.Length);
remaining = remaining.Substring(line.Length);
int code;
bool isContinued;
// A line without three leading digits is attached to the code of the most recently added entry and
// counted as continued.
if (IsDigit(line,0,3)) {
code = int.Parse(line.Substring(0,3));
// For "250\r\n", index 3 holds '\r', so the line counts as final.
isContinued = line[3]=='-';
} else {
code = ((ReplyLine)responseArray[responseArray.Count-1]).Code;
isContinued = true;
}string text = 4<line.Length ? line.Substring(4) : string.Empty;
ReplyLine newLine = new ReplyLine(code);
{
IEnumerator enumerator = responseArray.GetEnumerator();
// The latest line's marker overwrites the entry's IsContinued, so a final "250 " line completes an
// entry opened by "250-".
while (enumerator.MoveNext()) {ReplyLine existing = (ReplyLine)enumerator.Current;if (existing.Code==code) {
existing.AddResponse(text);
existing.IsContinued = isContinued;
newLine = null;
break;
}
}
}if (newLine!=null) {
newLine.AddResponse(text);
newLine.IsContinued = isContinued;
responseArray.Add(newLine);
}responseMessage = responseMessage+line;
responseCode = code;
}
return remaining;
}
/// <summary>
/// Accepts only ASCII '0'–'9' and returns false if the string ends before startIndex+length, so
/// short lines never reach int.Parse.
/// </summary>
private bool IsDigit(string str, int startIndex, int length) {
{int index = startIndex;while (index<startIndex+length) {{
if (str.Length<=index) {
return false;
}
char digit = str[index];
if (digit!='0'&&digit!='1'&&digit!='2'&&digit!='3'&&digit!='4'&&digit!='5'&&digit!='6'&&digit!='7'&&digit!='8'&&digit!='9') {
return false;
}
}index++;}}
return true;
}
private partial class ReplyLine {
public readonly int Code;
public bool IsContinued;
private string ftpMessage;
public ReplyLine(int code) {
this.Code = code;
}
}
}
internal abstract partial class FtpCommand {
private const string crlf = "\r\n";
private const int bufferSize = 10240;
private MessageReceiveHandler recHandle;
private MessageSendHandler sendHandle;
/// <summary>
/// Records outgoing messages raised through RaiseMessage, in order, as Outgoing entries.
/// </summary>
public readonly MessageQueue Messages;
/// <summary>
/// Seconds of silence Receive tolerates; the deadline is pushed forward on every read that returns
/// data.
/// </summary>
private int ReceiveTimeout;
private Stream net;
private bool isReady;
private bool isFailed;
protected FtpCommandException Error;
protected FtpReply Reply;
/// <summary>
/// Decoded text received but not yet consumed, carried across Receive calls so a reply that arrived
/// with an earlier one is not read again.
/// </summary>
private string responseParam = string.Empty;
private Encoding encode;
protected MELVALOR.Net.SessionState Session;
/// <summary>
/// The queue entry is added before the handler runs, so the queue holds the message even when no
/// handler is attached.
/// </summary>
protected void RaiseMessage(MessageArgs args) {
Messages.Enqueue(new MessageQueue.QueuedMessage(MessageQueue.QueuedMessage.MessageKind.Outgoing,args));
if (sendHandle!=null) {
sendHandle(this,args);
}
}
public bool IsReady {
get {
return isReady;
}
}
public bool IsFailed {
get {
return isFailed;
}
}
public virtual bool EndsConnectionThread {
get {
return false;
}
}
public FtpCommand() {
Messages = new MessageQueue();
Reply = new FtpReply();
}
protected abstract bool Execute();
/// <summary>
/// Returns true once a reply line without the '-' marker has been parsed. It first drains the lines
/// left over from the previous call, so a reply that arrived in the same read is not waited for again.
/// </summary>
private bool Receive() {
// The loop ends when a ConsumeLine call leaves the length unchanged, which means no complete line
// is left.
for (int leftPrev = -1; leftPrev!=responseParam.Length;) {
leftPrev = responseParam.Length;
responseParam = Reply.ConsumeLine(responseParam,crlf);
if (0<Reply.CompleteLineCount) {
return true;
}
}
int countPrev = 0;
byte[] resp = new byte[1024];
string remainder = string.Empty;
DateTime deadline;
DateTime now = DateTime.Now;deadline = now.AddSeconds(ReceiveTimeout);
int readCount;
bool result;
while (true) {
readCount = 0;
// Any exception from the stream ends the loop and makes Receive report failure.
try {
readCount = net.Read(resp,0,resp.Length);
} catch {
result = false;
break;
}
// A read of zero bytes is treated as no data yet; the loop polls every 50 ms until the deadline
// passes. With ReceiveTimeout 30, thirty seconds without data returns false.
if (readCount==0) {
if (deadline<DateTime.Now) {
return false;
}
Thread.Sleep(50);
} else {
deadline = DateTime.Now.AddSeconds(ReceiveTimeout);
// The decoded chunk is prefixed with any partial line kept from the previous read. It is decoded
// with the fixed code page given to GetEncoding rather than the encode field.
string received = remainder+Encoding.GetEncoding(50220).GetString(resp,0,readCount);
remainder = string.Empty;
// Only whole lines go into responseParam. From "220 ready\r\n230-", "220 ready\r\n" is kept and
// "230-" waits in remainder for the next read.
if (!received.EndsWith(crlf,StringComparison.Ordinal)) {
int lastBreak = received.LastIndexOf(crlf,StringComparison.Ordinal);
if (lastBreak==-1) {
remainder = received;
received = string.Empty;
} else {
remainder = received.Substring(lastBreak+2);
received = received.Substring(0,lastBreak+2);
}}
responseParam = responseParam+received;
DoReceive(new MessageArgs(received,MessageTypes.Receive));
// Drains every complete line from the buffer, one per ConsumeLine call, and stops once a call
// consumes nothing. A held tail is kept for the next call when a reply is ready.
while (countPrev!=responseParam.Length) {
countPrev = responseParam.Length;
responseParam = Reply.ConsumeLine(responseParam,crlf);
if (0<Reply.CompleteLineCount) {
// The partial tail is put back so the next Receive call starts from it, since remainder is local
// to this call.
responseParam = responseParam+remainder;
return true;
}
}}
}
return result;
}
protected virtual void OnFinished() {
}
}
/// <summary>
/// Wraps a synchronized Queue. Dequeue on an empty queue throws InvalidOperationException, so
/// callers check Count first.
/// </summary>
internal class MessageQueue {
private Queue messageQueue = Queue.Synchronized(new Queue());
public int Count {
get {
lock (messageQueue) {
return messageQueue.Count;
}
}
}
public void Enqueue(QueuedMessage message) {
messageQueue.Enqueue(message);
}
public QueuedMessage Dequeue() {
return (QueuedMessage)messageQueue.Dequeue();
}
public class QueuedMessage {
public readonly MessageKind Kind;
public readonly MessageArgs Args;
public enum MessageKind {
Outgoing,Incoming
}
public QueuedMessage(MessageKind kind, MessageArgs args) {
this.Kind = kind;
this.Args = args;
}
}
}
}
namespace MELVALOR.Net {
/// <summary>
/// Per-session state shared by the commands through the Session field; WorkingDirectory stays null
/// until something assigns it.
/// </summary>
internal class SessionState {
public Ftp.PathString.DirectoryPath WorkingDirectory;
public bool NoFullPathAccess;
public SessionState() {
WorkingDirectory = null;
NoFullPathAccess = false;
}
}
public class MessageArgs : EventArgs {
public readonly string Message;
public readonly MessageTypes Type;
public readonly DateTime Date;
/// <summary>
/// Date is taken when the argument object is built, not when a handler receives it.
/// </summary>
public MessageArgs(string Message, MessageTypes Type) {
this.Message = Message;
this.Type = Type;
Date = DateTime.Now;
}
}
}
namespace Ftp.Net.Command {
/// <summary>
/// Relays the data connection's Progress and Completed events to its own subscribers.
/// HandleDataProgress and HandleDataCompleted are the relays that a subclass attaches, as
/// PortCommand does once the connection is up.
/// </summary>
internal abstract class DataCommand : FtpCommand {
private ConnectionEventHandler progress;
private ConnectionEventHandler completed;
protected Ftp.Net.DataConnection.DataConnectionBase dataConnection;
protected Ftp.Net.DataConnection.DataConnectionOptions settings;
public event ConnectionEventHandler Progress {
// Synchronized accessors lock the command instance, so concurrent subscriptions do not lose
// handlers.
[MethodImpl(MethodImplOptions.Synchronized)]
add {
progress += value;
}
[MethodImpl(MethodImplOptions.Synchronized)]
remove {
progress -= value;
}
}
protected virtual void OnProgress(ProgressArgs args) {
if (progress!=null) {
progress(this,args);
}
}
public event ConnectionEventHandler Completed {
[MethodImpl(MethodImplOptions.Synchronized)]
add {
completed += value;
}
[MethodImpl(MethodImplOptions.Synchronized)]
remove {
completed -= value;
}
}
protected virtual void OnCompleted(ProgressArgs args) {
if (completed!=null) {
completed(this,args);
}
}
public Ftp.Net.DataConnection.DataConnectionBase Connection {
get {
return dataConnection;
}
}
public DataCommand(Ftp.Net.DataConnection.DataConnectionOptions settings) {
this.settings = settings;
}
public override void Close() {
if (dataConnection!=null) {
dataConnection.Close();
}
}
protected void HandleDataProgress(object sender, ProgressArgs args) {
OnProgress(args);
}
protected void HandleDataCompleted(object sender, ProgressArgs args) {
OnCompleted(args);
}
}
}
namespace Ftp.Net.DataConnection {
internal abstract partial class DataConnectionBase {
private ConnectionEventHandler progress;
private ConnectionEventHandler completed;
protected bool isActive;
protected bool isConnected;
protected bool isClosed;
private int sendBufferSize;
private int receiveBufferSize;
protected System.Net.Sockets.TcpClient client = null;
private bool isFinished;
protected DataConnectionOptions settings;
private readonly System.Net.Security.RemoteCertificateValidationCallback certificateValidation;
public abstract bool TryConnect();
protected abstract bool AcceptConnection();
public event ConnectionEventHandler Progress {
[MethodImpl(MethodImplOptions.Synchronized)]
add {
progress += value;
}
[MethodImpl(MethodImplOptions.Synchronized)]
remove {
progress -= value;
}
}
protected virtual void OnProgress(ProgressArgs args) {
if (progress!=null) {
progress(this,args);
}
}
public bool IsConnected {
get {
return isConnected;
}
}
public bool IsActive {
get {
return isActive;
}
}
public bool IsClosed {
get {
return isClosed;
}
}
/// <summary>
/// Buffer sizes and the certificate callback are copied from the options once; later changes to the
/// options object are not seen here.
/// </summary>
public DataConnectionBase(DataConnectionOptions settings) {
this.settings = settings;
this.sendBufferSize = settings.SendBufferSize;
this.receiveBufferSize = settings.ReceiveBufferSize;
this.isFinished = false;
this.certificateValidation = settings.CertificateValidation;
}
}
internal class DataConnectionOptions {
public readonly PortEntry PortRange;
public readonly IPAddress LocalAddress;
public readonly int SendBufferSize;
public readonly int ReceiveBufferSize;
public readonly int Timeout;
public readonly bool UseAlternateAddress;
public readonly IPAddress PublicAddress;
private IPAddress serverAddress;
private IPEndPoint passiveEndPoint;
public readonly TransferRateLimiter RateLimiter;
public readonly SslProtocols SslProtocol;
public readonly string HostName;
public readonly RemoteCertificateValidationCallback CertificateValidation;
/// <summary>
/// With UseAlternateAddress the address announced in the passive reply is replaced by the control
/// connection's server address, keeping only the announced port. passiveEndPoint is set only by a
/// successful ParsePortReply.
/// </summary>
public IPEndPoint RemoteEndPoint {
get {
if (UseAlternateAddress) {
return new IPEndPoint(serverAddress,passiveEndPoint.Port);
}
return passiveEndPoint;
}
}
public DataConnectionOptions(PortEntry PortRange, IPAddress LocalAddress, IPAddress ServerAddress, int SendBufferSize, int ReceiveBufferSize, int Timeout, bool UseAlternateAddress, IPAddress PublicAddress, SslProtocols SslProtocol, TransferRateLimiter RateLimiter, string HostName, RemoteCertificateValidationCallback CertificateValidation) {
this.PortRange = PortRange;
this.LocalAddress = LocalAddress;
serverAddress = ServerAddress;
this.SendBufferSize = SendBufferSize;
this.ReceiveBufferSize = ReceiveBufferSize;
this.Timeout = Timeout;
this.UseAlternateAddress = UseAlternateAddress;
this.PublicAddress = PublicAddress;
this.SslProtocol = SslProtocol;
this.RateLimiter = RateLimiter;
this.HostName = HostName;
this.CertificateValidation = CertificateValidation;
}
public bool ParsePortReply(string str) {
Match m = regEx.Match(str);
if (m.Success) {
int address1 = int.Parse(m.Groups["add1"].Value);
int address2 = int.Parse(m.Groups["add2"].Value);
int address3 = int.Parse(m.Groups["add3"].Value);
int address4 = int.Parse(m.Groups["add4"].Value);
int portHigh = int.Parse(m.Groups["port1"].Value);
int portLow = int.Parse(m.Groups["port2"].Value);
var address = IPAddress.Parse(string.Format("{0}.{1}.{2}.{3}",address1,address2,address3,address4));
passiveEndPoint = new IPEndPoint(address,portHigh*256+portLow);
return true;
}
return false;
}
/// <summary>
/// PublicAddress takes priority over LocalAddress. The port is split into high and low bytes, so
/// 5001 ends in "19,137" (5001-19*256 = 137).
/// </summary>
public string FormatPortArgument(int port) {
byte[] address;
if (PublicAddress == null) {
address = LocalAddress.GetAddressBytes();
} else {
address = PublicAddress.GetAddressBytes();
}
return string.Format("{0},{1},{2},{3},{4},{5}",address[0],address[1],address[2],address[3],port/256,port-port/256*256);
}
/// <summary>
/// Needs an opening and closing parenthesis around six comma-separated digit groups; spaces are
/// allowed around the numbers but not before the closing parenthesis.
/// </summary>
private static Regex regEx = new Regex("\\( *(?<add1>[\\d]+) *, *(?<add2>[\\d]+) *, *(?<add3>[\\d]+) *, *(?<add4>[\\d]+) *, *(?<port1>[\\d]+) *, *(?<port2>[\\d]+)\\)");
}
}
namespace MELVALOR.Net {
internal class ProgressArgs : EventArgs {
public readonly long BytesTransferred;
public ProgressArgs(long size) {
BytesTransferred = size;
}
}
}
namespace Ftp.Net.Command {
internal class PortCommand : DataCommand {
public PortCommand(Ftp.Net.DataConnection.DataConnectionOptions settings) : base(settings) {
}
/// <summary>
/// A listening socket is opened before PORT is sent so that the advertised port is already
/// accepting. If no port can be opened, the server is never contacted.
/// </summary>
protected override bool Execute() {
dataConnection = settings.PortRange.OpenListeningConnection(settings);
if (dataConnection==null) {
Error = new FtpCommandException(ResponseCode.PortOpenFailed,"Activeポートの準備に失敗しました");
return false;
}
string command = "PORT "+((Ftp.Net.DataConnection.ListeningDataConnection)dataConnection).GetPortArgument();
Execute(command);
switch (Reply.Code) {
case ResponseCode.SyntaxError:
Error = new FtpCommandException(Reply,command,"送信コマンドはサーバーに拒否されました。PORTコマンドによってローカルアドレスが通知された可能性があります。"+Reply.Text);
return false;
case ResponseCode.CommandOkay:
// Polls every 10 ms until the listener reports a connection; the progress handlers are attached
// only after that.
while (!dataConnection.IsConnected) {
Thread.Sleep(10);
}
dataConnection.Progress+=new ConnectionEventHandler(HandleDataProgress);
dataConnection.Completed+=new ConnectionEventHandler(HandleDataCompleted);
return true;
}
// Codes not matched above fall through here; a missing reply gets the timeout text, and anything
// else gets the generic message with code and reply text.
if (Reply.Code==ResponseCode.NoResponse) {
Error = new FtpCommandException(Reply,command,"サーバーからのレスポンスがありませんでした。\r\n"+"通信はタイムアウトしました。");
return false;
} else {
Error = new FtpCommandException(Reply, command);
return false;
}
}
}
}
namespace MELVALOR.Net {
public class PortEntry {
private int nextPort;
private readonly int startPort;
private readonly int endPort;
private int openRetryCount;
private object portSetLock;
public int StartPort {
get {
return startPort;
}
}
public int EndPort {
get {
return endPort;
}
}
public int OpenRetryCount {
get {
return openRetryCount;
}
set {
openRetryCount = value;
}
}
/// <summary>
/// Default listening range is 5000 to 10000 inclusive.
/// </summary>
internal PortEntry() : this(5000,10000) {
}
public PortEntry(int StartPort, int EndPort) {
// Rejects an inverted range and bounds outside 1 to 65536.
if (EndPort<StartPort||StartPort<1||65536<EndPort) {
throw new Exception("接続待ちポートの設定が不適切です");
}
startPort = StartPort;
endPort = EndPort;
nextPort = startPort;
portSetLock = new object();
openRetryCount = 3;
}
/// <summary>
/// Hands out ports round-robin under a lock shared by all callers. For the range 5000–5002 the
/// calls return 5000, 5001, 5002, then 5000 again.
/// </summary>
internal int GetPort() {
int currentPort;
lock (portSetLock) {
currentPort = nextPort;
nextPort++;
if (endPort<nextPort) {
nextPort = startPort;
}
}return currentPort;
}
/// <summary>
/// Makes up to OpenRetryCount attempts on successive ports. With the default 3 and the first port
/// 5000, it tries 5000, 5001 and 5002, then returns null. It stops early if the rotation comes back
/// to the first port, so a one-port range gets a single attempt.
/// </summary>
internal Ftp.Net.DataConnection.ListeningDataConnection OpenListeningConnection(Ftp.Net.DataConnection.DataConnectionOptions parameter) {
int firstPort = GetPort();
int port = firstPort;
int retryCount = 0;
do {
Ftp.Net.DataConnection.ListeningDataConnection connection = new Ftp.Net.DataConnection.ListeningDataConnection(new IPEndPoint(parameter.LocalAddress,port),parameter);
if (connection.TryConnect()) {
return connection;
}
port = GetPort();
retryCount++;
} while (openRetryCount>retryCount && port != firstPort );
return null;
}
}
}
namespace Ftp.Net.Command {
internal class NoopCommand : FtpCommand {
public NoopCommand() {
}
/// <summary>
/// Succeeds only on CommandOkay; a missing reply and any other code each get their own error.
/// </summary>
protected override bool Execute() {
const string command = "NOOP";
Execute(command);
switch (Reply.Code) {
case ResponseCode.CommandOkay:
return true;
case ResponseCode.NoResponse:
Error = new FtpCommandException(Reply,command,"サーバーからのレスポンスがありませんでした。\r\n"+"通信はタイムアウトしました。");
return false;
default:
Error = new FtpCommandException(Reply, command);
return false;
}
}
}
internal partial class CommandGroup : FtpCommand {
protected ArrayList commands;
public CommandGroup(params FtpCommand[] commands) {
this.commands = new ArrayList(commands);
}
/// <summary>
/// Every child command is closed before the group itself.
/// </summary>
public override void Close() {
{
IEnumerator enumerator = commands.GetEnumerator();
while (enumerator.MoveNext()) {FtpCommand command = (FtpCommand)enumerator.Current;command.Close();}
}base.Close();
}
protected void AddCommand(FtpCommand command) {
commands.Add(command);
}
/// <summary>
/// Re-raises a child's outgoing message as this group's own, so it lands in the group's queue and
/// send handler.
/// </summary>
private void ForwardSent(object sender, MessageArgs args) {
RaiseMessage(args);
}
private void ForwardReceived(object sender, MessageArgs args) {
DoReceive(args);
}
}
internal abstract class CachedListingCommand : CommandGroup {
private IPathString destination;
private ListCache cacher;
private string listing;
private Logger logger;
protected abstract string GetListingText();
public string Listing {
get {
return listing;
}
}
public CachedListingCommand(IPathString destination, ListCache cacher, Logger logger) : base() {
this.destination = destination;
this.cacher = cacher;
this.logger = logger;
}
/// <summary>
/// Directory targets look up their own listing. Other targets first try the parent directory's
/// listing, then their own. Only on a miss do the grouped commands run. The fetched text is logged
/// and stored, then read back, and the result reports whether that read found a fresh entry.
/// </summary>
protected override bool Execute() {
if (destination is Ftp.PathString.DirectoryPath) {
listing = cacher.GetListing(destination);
if (listing != null) {
return true;
}
}else {
listing = cacher.GetListing(destination.Parent);
if (listing != null) {
return true;
}
listing = cacher.GetListing(destination);
if (listing != null) {
return true;
}
}if (!base.Execute()) {
return false;
}
logger.LogList(GetListingText());
cacher.StoreListing(GetListingText(),destination);
listing = cacher.GetListing(destination);
return listing!=null;
}
}
internal partial class ListCache {
/// <summary>
/// Listings are guarded by myLock and modification times by modifyTimesLock. Clear takes the two
/// locks one after the other, never nested.
/// </summary>
private readonly ArrayList cache;
private int maxAge;
private ReaderWriterLock myLock;
private readonly ModifyTimeTable modifyTimes;
private ReaderWriterLock modifyTimesLock;
public int LifetimeSeconds {
get {
return maxAge;
}
set {
maxAge = value;
}
}
public ListCache() {
cache = new ArrayList();
modifyTimes = new ModifyTimeTable();
// Entries expire 10 seconds after insertion unless LifetimeSeconds is changed.
maxAge = 10;
myLock = new ReaderWriterLock();
modifyTimesLock = new ReaderWriterLock();
}
public void Clear() {
try {
myLock.AcquireWriterLock(-1);
cache.Clear();
} finally {
myLock.ReleaseWriterLock();
}try {
modifyTimesLock.AcquireWriterLock(-1);
modifyTimes.Reset();
} finally {
modifyTimesLock.ReleaseWriterLock();
}}
/// <summary>
/// The break is required because removing from the ArrayList inside foreach makes the next MoveNext
/// throw.
/// </summary>
public void RemoveEntry(IPathString target) {
try {
myLock.AcquireWriterLock(-1);
foreach (ListCache.CachedListing subject in cache) {
if (subject.Matches(target)) {
cache.Remove(subject);
break;
}
}} finally {
myLock.ReleaseWriterLock();
}}
public void RemoveEntries(IPathString target) {
try {
myLock.AcquireWriterLock(-1);
// Iterates a copy so that entries can be removed from cache inside the loop.
ListCache.CachedListing[] clones = new ListCache.CachedListing[cache.Count];
cache.CopyTo(clones);
foreach (ListCache.CachedListing subject in clones) {
if (subject.IsUnder(target)) {
cache.Remove(subject);
}}} finally {
myLock.ReleaseWriterLock();
}}
public void RemoveModifyTimes(IPathString target, bool withTree) {
try {
modifyTimesLock.AcquireWriterLock(-1);
if (withTree) {
modifyTimes.RemoveTree(target);
} else {
modifyTimes.RemoveByPath(target);
}} finally {
modifyTimesLock.ReleaseWriterLock();
}}
/// <summary>
/// The first entry whose path matches decides the result; a stale match yields null without looking
/// further.
/// </summary>
public string GetListing(IPathString target) {
try {
myLock.AcquireReaderLock(-1);
foreach (ListCache.CachedListing subject in cache) {
if (subject.Matches(target)) {
if (subject.IsFresh(maxAge)) {
return subject.Listing;
} else {
return null;
}}}return null;
} finally {
myLock.ReleaseReaderLock();
}}
/// <summary>
/// The text is split into blocks at empty lines; a block's first line is a path header and the rest
/// is its listing. The target's key is placed before the data, so the first block belongs to the
/// target. A block is stored only when an empty line follows it, so the last block is stored only
/// if dataList ends with a line break.
/// </summary>
public void StoreListing(string dataList, IPathString target) {
StringReader reader = new StringReader(target.Key+"\r\n"+dataList+"\r\n");
string key = string.Empty;
while (reader.Peek()!= -1) {
string line = reader.ReadLine();
if (line.Length == 0) {
ListCache.CachedListing cacheData;
// Relative headers are resolved against the target itself for a directory, or against its parent
// otherwise.
cacheData = new ListCache.CachedListing(key,(target is Ftp.PathString.DirectoryPath)?(Ftp.PathString.DirectoryPath)target:target.Parent);
try {
myLock.AcquireWriterLock(-1);
foreach (ListCache.CachedListing subject in cache) {
// At most one entry per normalized path is kept; a new block replaces the old one.
if (subject.Path.Equals(cacheData.Path)) {
cache.Remove(subject);
break;
}}cache.Add(cacheData);
} finally {
myLock.ReleaseWriterLock();
}key = string.Empty;
} else {
key = key+line+"\r\n";
}}
reader.Close();
}
/// <summary>
/// Returns null both when no time is registered and when the registered one is older than
/// LifetimeSeconds.
/// </summary>
public ListCache.CacheEntry FindEntry(IPathString target) {
try {
modifyTimesLock.AcquireReaderLock(-1);
ListCache.CacheEntry entry = modifyTimes[target];
if (entry!=null&&entry.IsFresh(maxAge)) {
return entry;
} else {
return null;
}} finally {
modifyTimesLock.ReleaseReaderLock();
}}
public void SetEntry(IPathString target, DateTime value) {
try {
modifyTimesLock.AcquireWriterLock(-1);
modifyTimes.Register(new ListCache.CacheEntry(target,value));
} finally {
modifyTimesLock.ReleaseWriterLock();
}}
/// <summary>
/// Date is the stored timestamp value, while Birth, set at construction, is what IsFresh measures.
/// With maxAge 10 the entry is fresh for ten seconds.
/// </summary>
public class CacheEntry {
public readonly IPathString Path;
public readonly DateTime Date;
private DateTime Birth;
public CacheEntry(IPathString target, DateTime value) {
Path = target;
Date = value;
Birth = DateTime.Now;
}
public bool IsFresh(int maxAge) {
return DateTime.Now < Birth.AddSeconds(maxAge);
}
}
private partial class CachedListing {
public readonly string Path;
public readonly string Listing;
private DateTime InTime;
/// <summary>
/// The header is normalized step by step: backslashes become the separator, a trailing ':' is
/// dropped, and a trailing separator is added. A header not starting with the separator is prefixed
/// with inDir. Then "./" pieces are removed and doubled separators are collapsed until the length
/// stops changing.
/// </summary>
public CachedListing(string key, Ftp.PathString.DirectoryPath inDir) {
System.IO.StringReader getValue = new System.IO.StringReader(key);
Path = getValue.ReadLine();
Path = Path.Replace('\\',MELVALOR.IO.Path.DirectorySeparatorChar);
if (Path.EndsWith(":",StringComparison.Ordinal)) {
Path = Path.Substring(0,Path.Length-1);
}if (!Path.EndsWith(MELVALOR.IO.Path.DirectorySeparatorChar.ToString(),StringComparison.Ordinal)) {
Path+=MELVALOR.IO.Path.DirectorySeparatorChar;}
if (!Path.StartsWith(MELVALOR.IO.Path.DirectorySeparatorChar.ToString(),StringComparison.Ordinal)) {
Path = inDir.FullPath2+Path;}
Path = Path.Replace("./",string.Empty);
int previousLength = -1;
string single = new string(MELVALOR.IO.Path.DirectorySeparatorChar, 1);
string doubled = new string(MELVALOR.IO.Path.DirectorySeparatorChar, 2);
while (previousLength != Path.Length) {
previousLength = Path.Length;
Path = Path.Replace(doubled,single);
}Listing = getValue.ReadToEnd();
getValue.Close();
InTime = DateTime.Now;
}
/// <summary>
/// For a non-directory path the separator is appended before the prefix test, so a sibling
/// directory whose name merely starts with the same characters is not matched.
/// </summary>
public bool IsUnder(IPathString target) {
if (target is Ftp.PathString.DirectoryPath) {
return Path.StartsWith(target.Key,StringComparison.Ordinal);
}
if (target is Ftp.PathString.UnixPath) {
return Path.StartsWith(target.Key+MELVALOR.IO.Path.DirectorySeparatorChar,StringComparison.Ordinal);
}
return false;
}
}
}
}
namespace MELVALOR.Net {
internal class Logger {
private string outputPath;
public string LogPath {
get {
return outputPath;
}
// Assigning a path immediately writes a start line that includes the executing assembly's file
// version.
set {
outputPath = value;
System.Diagnostics.FileVersionInfo getinfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location);
string message;
message = "Logging Start << MELVALOR.DLL Version "+getinfo.FileMajorPart.ToString()+"."+getinfo.FileMinorPart.ToString()+"."+getinfo.FileBuildPart.ToString()+" >>";
outputString(message, null);
}
}
public Logger() {
outputPath = null;
}
public void LogSend(string message) {
if (outputPath == null) {
return;
}
outputString("Send Message", message);
}
public void LogReceive(string message) {
if (outputPath == null) {
return;
}
outputString("Receive Message", message);
}
public void LogList(string dataList) {
if (outputPath == null) {
return;
}
outputString("List Data", dataList);
}
public void LogMessage(string str) {
if (outputPath == null) {
return;
}
outputString(str, null);
}
/// <summary>
/// The file is opened in append mode for each message. Any I/O exception is swallowed so that
/// logging never breaks the caller. Only hour, minute and second are stamped.
/// </summary>
private void outputString(string mainMessage, string message2) {
if (outputPath == null) {
return;
}
lock (outputPath) {
try {
using (FileStream fileStream = new FileStream(outputPath, FileMode.Append, FileAccess.Write)) {
using (StreamWriter writer = new StreamWriter(fileStream)) {
writer.WriteLine("["+DateTime.Now.ToString("HH:mm:ss")+"] "+mainMessage);
if (message2!=null) {
writer.WriteLine(message2);
}
}}
} catch {
}
}
}
}
}
namespace Ftp.PathString {
internal partial class DirectoryPath : IPathString {
/// <summary>
/// Always begins and ends with the separator; the root is the single separator.
/// </summary>
private readonly string nowDir;
private bool isRoot;
public string FullPath2 {
get {
return nowDir;
}
}
private string trimmedPath {
get {
if (isRoot) {
return nowDir;
}
return nowDir.Substring(0,nowDir.Length-1);
}
}
public bool IsRoot {
get {
return isRoot;
}
}
/// <summary>
/// Drops the trailing separator and cuts at the last one remaining. A first-level directory yields
/// an empty string, which the constructor turns back into the root.
/// </summary>
public DirectoryPath Parent {
get {
if (IsRoot) {
throw new Exception();
}
string parentPath = trimmedPath;
parentPath = parentPath.Substring(0,parentPath.LastIndexOf(MELVALOR.IO.Path.DirectorySeparatorChar));
return new DirectoryPath(parentPath);
}
}
public string Name {
get {
if (IsRoot) {
return nowDir;
}
string name = trimmedPath;
name = name.Substring(name.LastIndexOf(MELVALOR.IO.Path.DirectorySeparatorChar)+1);
return name;
}
}
public DirectoryPath() {
nowDir = MELVALOR.IO.Path.DirectorySeparatorChar.ToString();
isRoot = true;
}
/// <summary>
/// Doubled separators are collapsed first, then leading and trailing separators are added. An empty
/// string therefore becomes the root.
/// </summary>
public DirectoryPath(string target) {
string set = target;
while (set.Contains(MELVALOR.IO.Path.DirectorySeparatorChar.ToString()+MELVALOR.IO.Path.DirectorySeparatorChar.ToString())) {
set = set.Replace(MELVALOR.IO.Path.DirectorySeparatorChar.ToString()+MELVALOR.IO.Path.DirectorySeparatorChar.ToString(),MELVALOR.IO.Path.DirectorySeparatorChar.ToString());
}if (set.Equals(MELVALOR.IO.Path.DirectorySeparatorChar.ToString())) {
isRoot = true;
nowDir = set;
return;
}if (!set.EndsWith(MELVALOR.IO.Path.DirectorySeparatorChar.ToString(),StringComparison.Ordinal)) {
set+=MELVALOR.IO.Path.DirectorySeparatorChar;}
if (!set.StartsWith(MELVALOR.IO.Path.DirectorySeparatorChar.ToString(),StringComparison.Ordinal)) {
set = MELVALOR.IO.Path.DirectorySeparatorChar+set;}
nowDir = set;
isRoot = nowDir.Equals(MELVALOR.IO.Path.DirectorySeparatorChar.ToString());
}
public DirectoryPath(DirectoryPath parents, string Name) : this(parents.FullPath2+Name) {
}
/// <summary>
/// Returns a sibling with the new name under the same parent; the root has no parent, so it returns
/// itself.
/// </summary>
public IPathString WithName(string target) {
if (IsRoot) {
return this;
}
return new DirectoryPath(Parent, target);
}
/// <summary>
/// Climbs with ".." until this path is a prefix of the target, then appends the target's remaining
/// segments. From a/b to a/c this gives "..", "c". The climb ends at the root at the latest,
/// because every normalized path starts with the separator.
/// </summary>
public string[] GetRelativeSegments(DirectoryPath target) {
ArrayList segments = new ArrayList();
DirectoryPath checkedDir = this;
while (!target.FullPath2.StartsWith(checkedDir.FullPath2,StringComparison.Ordinal)) {
segments.Add("..");
checkedDir = checkedDir.Parent;}
string rest = target.FullPath2.Substring(checkedDir.FullPath2.Length);
foreach (string add in rest.Split(MELVALOR.IO.Path.DirectorySeparatorChar)) {
if (add.Length != 0) {
segments.Add(add);
}}
return (string[])segments.ToArray(typeof(string));
}
/// <summary>
/// Equality and hash both use the normalized full path with ordinal comparison, so "a" and "/a//"
/// compare equal.
/// </summary>
public override bool Equals(object obj) {
return obj is DirectoryPath && FullPath2.Equals(((DirectoryPath)obj).FullPath2);
}
public override int GetHashCode() {
return FullPath2.GetHashCode();
}
}
}
namespace Ftp.IO.Cache {
internal abstract class CacheItemBase {
/// <summary>
/// Holds the expiry time, not the write time; DateTime.MinValue means nothing is cached.
/// </summary>
private DateTime writeTime;
private int MaxLiveSecond;
public CacheItemBase(int MaxLiveSecond) {
writeTime = DateTime.MinValue;
this.MaxLiveSecond = MaxLiveSecond;
}
/// <summary>
/// With MaxLiveSecond 30, the value counts as valid for thirty seconds from this call.
/// </summary>
protected void Refresh() {
writeTime = DateTime.Now.AddSeconds(MaxLiveSecond);
}
// A negative lifetime never caches; 0 keeps the value until ResetCache.
public bool IsValid {
get {
return MaxLiveSecond==0 ? writeTime!=DateTime.MinValue : 0<MaxLiveSecond&&DateTime.Now<writeTime;
}
}
public virtual void ResetCache() {
writeTime = DateTime.MinValue;
}
}
internal class ExpiringFlag : CacheItemBase {
private bool cacheData;
/// <summary>
/// Returned whether or not the cache is still valid; callers check IsValid themselves.
/// </summary>
public bool Value {
get {
return cacheData;
}
}
public void SetValue(bool value) {
cacheData = value;
Refresh();
}
public ExpiringFlag(int MaxLiveSecond) : base(MaxLiveSecond) {
}
}
}
namespace Ftp.Net.DataConnection {
/// <summary>
/// Counts transferred bytes and throttles them to a per-second budget. The int.MaxValue defaults
/// mean no practical limit, and setting a limit resets its counter.
/// </summary>
internal class TransferRateLimiter {
private int sendLimit = int.MaxValue;
private int sentSize = 0;
public int SendLimit {
get {
return sendLimit;
}
set {
sendLimit = value;
sentSize = 0;
}
}
private int receiveLimit = int.MaxValue;
private int receivedSize = 0;
public int ReceiveLimit {
get {
return receiveLimit;
}
set {
receiveLimit = value;
receivedSize = 0;
}
}
public void RecordSent(int size) {
Interlocked.Add(ref sentSize,size);
}
/// <summary>
/// While the counted bytes exceed the limit, one second's allowance is subtracted each time a
/// one-second window has passed. Otherwise the getter sleeps until the window ends and returns
/// false. With limit 1000 and 2500 counted, the first call drops the count to 1500, sleeps and
/// returns false. The next call drops it to 500 and returns true.
/// </summary>
public bool CanSend {
get {
lock (sendLock) {
while (sendLimit<sentSize) {
if (DateTime.Now<nextSendTime) {
Thread.Sleep(nextSendTime-DateTime.Now);
return false;
}
Interlocked.Add(ref sentSize,-sendLimit);
nextSendTime = DateTime.Now.AddSeconds(1);
}
return true;
}
}
}
/// <summary>
/// Starts at construction time, so the first check over the limit subtracts immediately instead of
/// sleeping.
/// </summary>
private DateTime nextSendTime = DateTime.Now;
private object sendLock = new object();
public void RecordReceived(int size) {
Interlocked.Add(ref receivedSize,size);
}
/// <summary>
/// Mirrors CanSend for received bytes, with its own counter, lock and window.
/// </summary>
public bool CanReceive {
get {
lock (receiveLock) {
while (receiveLimit<receivedSize) {
if (DateTime.Now<nextReceiveTime) {
Thread.Sleep(nextReceiveTime-DateTime.Now);
return false;
}
Interlocked.Add(ref receivedSize,-receiveLimit);
nextReceiveTime = DateTime.Now.AddSeconds(1);
}
return true;
}
}
}
private DateTime nextReceiveTime = DateTime.Now;
private object receiveLock = new object();
}
}
namespace MELVALOR.IO {
public class ListData {
public bool IsDirectory;
public Permission Permission;
public DateTime Date;
public long Length;
public string OwnerUser;
public string OwnerGroup;
public string Name;
/// <summary>
/// Defaults describe an empty entry: all three permission parts set to none, DateTime.MinValue as
/// the date, zero length and empty names.
/// </summary>
public ListData() {
Permission = new Permission(PermissionFlag.none,PermissionFlag.none,PermissionFlag.none);
Date = DateTime.MinValue;
Length = 0;
OwnerUser = string.Empty;
OwnerGroup = string.Empty;
Name = string.Empty;
IsDirectory = false;
}
}
}
