// Parts of the service commands whose first-commit files stay out of the build (AttachmentUpload.cs,
// DownloadAttachmentCommand.cs: see OAuthClient.csproj), holding only what the registry of operations
// (OperationResolver in OnlineUpdateOperation.cs) names: the class, as an operation. Both read the service's JSON
// answer through a reader the part does not have (ResponseProcessor, calling them back through IAttachmentHandler),
// and the upload writes a multipart body (MultipartWriter), also missing. So in this build these operations fail
// with an error that says so; the program sends neither.
// When a file comes into the build, delete its part here.
using System;

namespace OAuthClient
{
	static class OperationParts
	{
		/// <summary>The error of an operation whose class is not in this build.</summary>
		public static OperationNotFoundException Unavailable(string operation, string className)
		{
			return new OperationNotFoundException("The operation " + operation + " is not available in this build: its class " + className + " needs the service's JSON answer reader (ResponseProcessor), which is not part of it.");
		}
	}

	/// <summary>qbippUploadAttachment, as AttachmentUpload.cs names its class.</summary>
	internal class AttachmentUpload : IOperation
	{
		public void Execute(IRequestContext context) { throw OperationParts.Unavailable("qbippUploadAttachment", "AttachmentUpload"); }
	}

	/// <summary>qbippDownloadAttachment, as DownloadAttachmentCommand.cs names its class.</summary>
	internal class DownloadAttachmentCommand : IOperation
	{
		public void Execute(IRequestContext context) { throw OperationParts.Unavailable("qbippDownloadAttachment", "DownloadAttachmentCommand"); }
	}
}
