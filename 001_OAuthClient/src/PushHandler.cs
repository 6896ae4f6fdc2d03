/*
 * Receives data from an HTTP session as its listener and forwards it to one sink chosen once in
 * the constructor: a streaming ReportPusher in row mode, or a QueryResponseParser set to an
 * entity. Only ReceiveChunk with kind 1 does any work, and every other callback is empty. A
 * CacheException raised while forwarding is stored and exposed by GetFault rather than thrown.
 * Close finishes whichever sink was created.
 */
using System;
using System.Data.Common;
using System.Security.Cryptography;

namespace OAuthClient
{
   internal class PushHandler : PushHandlerBase, IPushListener
   {
      #region MEMBERS : Private
      /// <summary>
      /// The constructor creates exactly one of pusher and parser, according to usePusher; Close
      /// and ReceiveChunk test pusher for null to reach the same sink.
      /// </summary>
      private ReportPusher pusher = null;
      private QueryResponseParser parser = null;
      private HttpSession session = null;
      /// <summary>
      /// Holds the last CacheException caught while forwarding, or null; a later failure replaces
      /// an earlier one.
      /// </summary>
      private CacheException fault = null;
      /// <summary>
      /// Accumulates every kind-1 chunk received so far and is not cleared in this class.
      /// </summary>
      private ByteBuffer buffer = new ByteBuffer();
      #endregion      

      //Constructor : start
      internal PushHandler(IRequestContext context, string outputName, string entityName, string elementName, HttpSession httpSession, ProviderParameter parameters, ProviderParameter options, bool usePusher)
      {
         bool c = !usePusher;

         if (!c)
         {
            pusher = new ReportPusher(context);
            pusher.SetBuffering(false); ;
            pusher.SetStreaming(true);
            // Buffering is switched off both before and after Open, and the row mode and options
            // are applied only after the output is open.
            pusher.Open(parameters, outputName, true);

            pusher.SetBuffering(false);
            pusher.SetMode(ReportPusher.ModeRows);

            pusher.SetOptions(options);
         }
         else
         {
            parser = new QueryResponseParser(context);
            parser.SetEntity(entityName, elementName);

            // Enable aggregate push
            c = StringHelper.IsEmpty(context.GetInput("pushonaggregate"));

            // A non-empty pushonaggregate input becomes the target row and a non-empty linekey the
            // detail type; empty inputs leave the parser unchanged.
            if (!c)
               parser.SetTargetRow(context.GetInput("pushonaggregate"));

            c = StringHelper.IsEmpty(context.GetInput("linekey"));

            if (!c)
               parser.SetDetailType(context.GetInput("linekey"));
         }
         session = httpSession;
         // Registration comes after the sink is built, so ReceiveChunk finds pusher or parser
         // already set.
         session.SetListener(this);
      }
      //Constructor : end


      #region Methods : Virtual : Public
      public CacheException GetFault()
      {
         // Return Exception
         CacheException a = this.fault;
         return a;
      }

      public void Close()
      {
         bool a = pusher == null;

         if (!a)
         {
            pusher.Close();
         }
         else
         {
            parser.Finish();
         }
      }

      /// <summary>
      /// The listener callbacks from here through ReceiveNamedValue ignore their arguments; only
      /// ReceiveChunk acts.
      /// </summary>
      public void ReceiveCode(int code, string text)
      {
      }

      public void ReceiveNamedCode(string name, int code, string text)
      {
      }

      public void ReceiveMessage(int code, string message)
      {
      }

      public void ReceiveFlag(int flag)
      {
      }

      public void ReceiveFlagMessage(int flag, string message)
      {
      }


      public void ReceiveMessageDetail(int code, string message, string detail)
      {
      }


      public void ReceiveText(string name, string value)
      {
      }


      public void ReceiveBoolArray(string name, bool[] values)
      {
      }

      public void ReceiveBinary(byte[] data, string name, string type, string encoding, bool[] flags)
      {
      }

      public void ReceiveTextOnly(string text)
      {
      }

      public void ReceiveRecord(string first, string second, string third, string fourth, string fifth, bool flag)
      {
      }

      public void ReceiveCount(int count)
      {
      }

      public void ReceiveNamedValue(string name, int code, string value)
      {
      }

      /// <summary>
      /// position and length are unused. After each append the whole buffer is passed on, not just
      /// this chunk: chunks of 10 and then 5 bytes lead to writes of 10 and then 15 bytes.
      /// </summary>
      public void ReceiveChunk(int kind, long position, int length, byte[] data)
      {
         bool h = !(kind == 1);
         if (!h)
         {
            try
            {
               //Store the raw data.
               buffer.Write(data);

               //Send the document to the designated location.
               h = pusher == null;
               if (!h)
               {
                  pusher.Write(buffer.ToArray());
               }
               else
               {
                  parser.Process(buffer.ToArray());
               }
            }
            catch (CacheException w)
            {
               // The exception is stored, so ReceiveChunk returns normally and callers learn of
               // the failure only through GetFault.
               fault = w;
            }
         }
      }

      #endregion
   }
}
