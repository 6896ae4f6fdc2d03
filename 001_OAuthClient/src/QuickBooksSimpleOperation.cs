/*
 * Runs Initialize, then passes a new ResponseWriter and the prepared Record to the context; its
 * descriptor is empty.
 */
namespace OAuthClient
{
	internal class QuickBooksSimpleOperation : OperationBase, IOperation
	{
		public void Execute(IRequestContext context)
		{
			Initialize(context);
			context.xq(new ResponseWriter(), Record);
		}

		public string GetDescriptor()
		{
			string descriptor = "";
			return descriptor;
		}
	}
}
