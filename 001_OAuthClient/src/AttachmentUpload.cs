/*
 * Uploads a file together with its attachment metadata to the QuickBooks upload endpoint, then
 * turns the JSON reply into one output row. Execute reads every value from the request inputs,
 * picks the host, and loads the file bytes either from a path or from base64 data. It builds the
 * multipart body by hand in a MultipartWriter, adds an OAuth header when needed, and posts the
 * body. The reply goes to a ResponseProcessor with this object as handler, and the values array
 * that ReadAttachableResponse fills against the fixed columnNames list is copied to the outputs
 * before the row is pushed.
 */
using System;
using System.Text;
using System.IO;
using System.Security;
namespace OAuthClient
{
    /// <summary>
    /// add attachment to QuickBooks entity via Intuit Partner Platform
    /// </summary>
    internal class AttachmentUpload : DataServiceConnector, IOperation, IAttachmentHandler
    {
        
        /// <summary>
        /// Executes the query.
        /// </summary>
        /// <param name="b">The connection object to use in making the request.</param>
        public void Execute(IRequestContext b)
        {
            // Settings must be assigned first, because the auth check and every GetInput call
            // below read from it.
            Settings = b;
        
            ValidateAuthSettings(true);
            string baseurl = "https://quickbooks.api.intuit.com";
            // Host choice works like this: a non-empty baseurl input wins. Otherwise a usesandbox
            // input that ParseBool reads as true (with false as its fallback) selects the sandbox
            // host, and anything else keeps the production host.
            bool g = StringHelper.IsNullOrEmpty(Settings.GetInput("baseurl"));
            if (!g) {
                baseurl = Settings.GetInput("baseurl");
            } else {
                g = StringHelper.IsNullOrEmpty(Settings.GetInput("usesandbox"));
                if (!g) {
                    g = !StringHelper.ParseBool(Settings.GetInput("usesandbox"), false);
                    if (!g) {
                        baseurl = "https://sandbox-quickbooks.api.intuit.com";
                    }
                }
            }

            string realmId = Settings.GetInput("realmid");
            baseurl = baseurl + "/v3/company/";
            string url = baseurl + realmId + "/upload";
            

                
            bool createFromFile = false;
            string filepath = Settings.GetInput("FilePath");
            string fileName = Settings.GetInput("FileName");
            
            // When FilePath is empty, the content must come from FileData, and FileName becomes
            // required because there is no file to take a name from. In this case createFromFile
            // is true and filepath is reused to hold the base64 text.
            g = !StringHelper.IsNullOrEmpty(filepath);
            if (!g)
            {
                createFromFile = true;
                filepath = Settings.GetInput("FileData");
                g = !StringHelper.IsNullOrEmpty(fileName);
                if (!g)
                {
                    throw new CacheException("500", "File must be set with either a FilePath or (FileData & Filename).");
                }
            }
            string contentType = Settings.GetInput("ContentType");
            string category = Settings.GetInput("Category");
            string latitude = Settings.GetInput("Latitude");
            string longitude = Settings.GetInput("Longitude");
            string placeName = Settings.GetInput("PlaceName");
            string note = Settings.GetInput("Note");
            string tag = Settings.GetInput("Tag");
            string attachableRef_EntityRef_Value = Settings.GetInput("AttachableRef_EntityRef_Value");
            string attachableRef_EntityRef_Type = Settings.GetInput("AttachableRef_EntityRef_Type");
            


            g = !createFromFile;
            byte[] fileToUpload;
            if (!g)
            {
                // The FileData input is base64 text and is decoded straight into the bytes to
                // upload.
                fileToUpload = StringHelper.DecodeBase64(filepath);
            }

            else
            {
                // For a real path, the upload name always comes from the file itself and replaces
                // any FileName input.
                FileHelper theFile = new FileHelper(filepath);
                fileName = theFile.GetName();
                FileContentReader fs = null;
                try {
                    fs = new FileContentReader(theFile);
                }
                catch (FileNotFoundException) {
                    throw;
                }
        
                // The buffer is sized from the file length cast to int and filled by one Read
                // call. Both catch blocks rethrow unchanged, so a missing file or a read failure
                // reaches the caller as is.
                fileToUpload = new byte[(int)theFile.Length()];
                
                try {
                    {
                        fs.Read(fileToUpload);
                    }
                }
                catch (IOException) {
                    throw;
                }
            }
            
       
      

            // The same fixed boundary string is used for every request; it must match between the
            // Content-Type header and the separators inside the body.
            string boundary = StringHelper.Format("{0:N}", "WUlKV_AtI1-uGU0dtt-ebGl0zL9pZudYnaI8t2g");
            string multipartContentType = "multipart/form-data; boundary=" + boundary;
            MultipartWriter ms = new MultipartWriter();

            // Only the part header is passed through Format with the boundary and part name as {0}
            // and {1}; the escaped input values are appended afterwards, so braces in them stay text.
            string body = StringHelper.Format("\r\n--{0}\r\nContent-Disposition: form-data; name=\"{1}\"\r\nContent-Type: application/xml; charset=UTF-8\r\nContent-Transfer-Encoding: 8bit\r\n\r\n", boundary, "file_metadata_0") + "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?><Attachable xmlns=\"http://schema.intuit.com/finance/v3\"><FileName>"+SecurityElement.Escape(fileName)+"</FileName><Size>"+fileToUpload.Length+"</Size><ContentType>" + SecurityElement.Escape(contentType)+"</ContentType><Category>"+SecurityElement.Escape(category)+"</Category><Lat>"+SecurityElement.Escape(latitude)+"</Lat><Long>"+SecurityElement.Escape(longitude)+"</Long> <PlaceName>"+SecurityElement.Escape(placeName)+"</PlaceName><Note>"+SecurityElement.Escape(note)+"</Note><Tag>"+SecurityElement.Escape(tag)+"</Tag>";

            // The AttachableRef element is written only when both the entity id and the entity
            // type are given; with only one of them, no reference is added.
            g = StringHelper.IsNullOrEmpty(attachableRef_EntityRef_Value) || StringHelper.IsNullOrEmpty(attachableRef_EntityRef_Type);
            if (!g) {
                body += "<AttachableRef><EntityRef type=\"" + SecurityElement.Escape(attachableRef_EntityRef_Type) + "\">" + SecurityElement.Escape(attachableRef_EntityRef_Value) + "</EntityRef></AttachableRef>";
            }
            // The Attachable element is closed after the optional reference, so the metadata part
            // is a complete XML document.
            body += "</Attachable>";

            string fileMetaData = body;
            byte[] fileMetaBytes = System.Text.Encoding.UTF8.GetBytes(fileMetaData);
            // The file part is named file_content_0, and it carries FileName and ContentType as
            // its filename and Content-Type.
            string boundaryBody = StringHelper.Format("\r\n--{0}\r\nContent-Disposition: form-data; name=\"{1}\"; filename=\"{2}\";\r\nContent-Type: {3}\r\n\r\n", boundary,"file_content_0", fileName,contentType);
            byte[] boundaryBytes = System.Text.Encoding.UTF8.GetBytes(boundaryBody);
            
            // The write order is: file part header, raw file bytes, then the metadata part.
            // Because the metadata text begins with its own CRLF and boundary line, each part is
            // introduced by a boundary.
            ms.Write(boundaryBytes, 0, boundaryBytes.Length);
            ms.Write(fileToUpload, 0, fileToUpload.Length);
            ms.Write(fileMetaBytes, 0, fileMetaBytes.Length);
            
            // finish
            string footer = "\r\n--" + boundary + "--\r\n";
            byte[] footerBytes = System.Text.Encoding.UTF8.GetBytes(footer);
            // The closing boundary ends with two dashes, which marks the end of the multipart
            // body.
            ms.Write(footerBytes, 0, footerBytes.Length);

            byte[] requestBodyBytes = ms.ToArray();

            HttpSession connectionImpl = new HttpSession(Settings.GetConnection(), DataServiceConnector.GetConnectionId(Settings));
            connectionImpl.SetRequestUrl(url);
            connectionImpl.SetHeader(multipartContentType);
            connectionImpl.SetRequestBody(requestBodyBytes);
            // The Authorization header is added only when UseOAuth is set. It is signed for a POST
            // to the exact upload URL, so it has to be built after url is final.
            g = !this.UseOAuth;
            if (!g)
            {
                string oAuthHeader = OAuthUtility.BuildSignedRequest(((OAuthSettings)(RequestClient)), "POST", url);
                connectionImpl.AddHeader("Authorization", oAuthHeader);
            }

            connectionImpl.SetOption("application/json");           // response format
            connectionImpl.PostText();
            string jsonString = connectionImpl.ReadResponseText();

            ResponseProcessor qa = new ResponseProcessor(b);
            qa.SetHandler(this);
            qa.SetStrict(false);
            qa.SetFormat("json");
            // The JSON reply is parsed non-strictly from the /json root, with this object
            // registered as the handler.
            qa.Parse(jsonString, "/json");
            
            // Outputs use the bare column names, such as Id or FileName. Any column that was never
            // filled stays null, because values starts as an array of nulls.
            for (int n = 0; n < columnNames.Length; n++)
            {
                Settings.SetOutput(columnNames[n], values[n]);
            }
            
            // One row is pushed per upload.
            b.PushRow();
        }
        
        /// <summary>
        /// Get the RSB metadata for this file.
        /// </summary>
        /// <returns>An XML-based RSB data description.</returns>
        public string GetDescription()
        {
            string rsbInfo = null;

            return rsbInfo;
        }
        
        /// <summary>
        /// Reads the attachable values from the current result row.
        /// </summary>
        public void ReadAttachableResponse(IRequestContext b)
        {
            ResultRow qa = b.GetResultRow();
            for (int i = 0; i < columnNames.Length; i++)
            {
                // Each column is read under a prefixed name; for example, Id is read from
                // attachableresponse_attachable_Id.
                values[i] = qa.GetValue("attachableresponse_attachable_" + columnNames[i]);
            }
        }

        public void OnResponseReceived(ParameterList<ResultRow> b)
        {
        }

        /// <summary>
        /// The values of the returned attachable columns.
        /// </summary>
        private string[] values = new string[columnNames.Length];

        /// <summary>
        /// The names of the returned attachable columns.
        /// </summary>
        private static string[] columnNames = new string[] { "Id", "AttachableRef_EntityRef_Value", "AttachableRef_EntityRef_Type", "AttachableRef_IncludeOnSend", "ContentType", "Category", "Latitude", "Longitude", "PlaceName", "Note", "Tag", "FileAccessUri", "FileName", "Metadata_CreateTime", "Metadata_LastUpdatedTime", "Size", "SyncToken", "TempDownloadUri", "Sparse", "Domain" };
    }
}
