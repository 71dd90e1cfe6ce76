/*
 * Turns Outlook mail into flat OutlookMsgParserDataObject records holding received time, an id,
 * base64 subject and body, the sender and at most three recipients. OutlookMailItemQuery builds
 * these records from the explorer selection of an Outlook application created through COM.
 * OutlookMsgParser builds them instead from the "FileContents" memory streams of an
 * OutlookDataObject. Its constructor sets up the streams and Items, ParseStreams then appends one
 * record per stream, and Dispose releases the streams it kept.
 */
using Microsoft.Office.Interop.Outlook;
using SampleRDC.Helpers;
using System;
using System.Collections.Generic;
using System.IO;

namespace SampleRDC.Outlook
{
    public static class OutlookMailItemQuery
    {
        /// <summary>
        /// Returns one record per selected item whose MessageClass is exactly "IPM.Note"; other
        /// items are skipped, and an empty selection gives an empty array.
        /// </summary>
        public static OutlookMsgParserDataObject[] GetMailItemsFromActiveSelection()
        {
            var list = new List<OutlookMsgParserDataObject>();
            Application outlookApplication = null;

            try
            {
                // Creates a COM instance from a fixed CLSID and casts it to the Outlook
                // Application interface, whose active explorer supplies the selection.
                outlookApplication = (Microsoft.Office.Interop.Outlook.Application)Activator.CreateInstance(Type.GetTypeFromCLSID(new Guid("0006F03A-0000-0000-C000-000000000046")));
                Explorer activeExplorer = outlookApplication.ActiveExplorer();
                Selection selection = activeExplorer.Selection;

                // Outlook collections are 1-based, so the loop runs from 1 to Count inclusive;
                // with three selected items it reads indices 1, 2 and 3.
                for (int i = 1; i <= selection.Count; i++)
                {
                    MailItem item = selection[i];

                    if (item.MessageClass == "IPM.Note")
                    {
                        var dataObject = new OutlookMsgParserDataObject();

                        dataObject.ReceivedTime = item.ReceivedTime;
                        dataObject.EntryId = item.EntryID;
                        // Subject and body are encoded by the ToBase64String extension.
                        dataObject.SubjectBase64 = item.Subject.ToBase64String();
                        dataObject.BodyTextBase64 = item.Body.ToBase64String();
                        dataObject.SenderEmailAddress = item.SenderEmailAddress;
                        dataObject.SenderName = item.SenderName;

                        // Only the first three recipients are copied; the nested checks stop at
                        // Count, so two recipients fill slots 1 and 2 and leave slot 3 null.
                        if (item.Recipients.Count > 0)
                        {
                            dataObject.RecipientEmailAddress1 = item.Recipients[1].Address;
                            dataObject.RecipientName1 = item.Recipients[1].Name;

                            if (item.Recipients.Count > 1)
                            {
                                dataObject.RecipientEmailAddress2 = item.Recipients[2].Address;
                                dataObject.RecipientName2 = item.Recipients[2].Name;

                                if (item.Recipients.Count > 2)
                                {
                                    dataObject.RecipientEmailAddress3 = item.Recipients[3].Address;
                                    dataObject.RecipientName3 = item.Recipients[3].Name;
                                }
                            }
                        }

                        list.Add(dataObject);
                    }
                }
            }
            catch
            {
                throw;
            }

            return list.ToArray();
        }
    }

    /// <summary>
    /// Flat transfer record with fixed slots for up to three recipients; ContentBase64 is set only
    /// by OutlookMsgParser.ParseStreams.
    /// </summary>
    public class OutlookMsgParserDataObject
    {
        public DateTime ReceivedTime { get; set; }
        public string EntryId { get; set; }
        public string SubjectBase64 { get; set; }
        public string BodyTextBase64 { get; set; }
        public string SenderEmailAddress { get; set; }
        public string SenderName { get; set; }

        public string RecipientEmailAddress1 { get; set; }
        public string RecipientEmailAddress2 { get; set; }
        public string RecipientEmailAddress3 { get; set; }

        public string RecipientName1 { get; set; }
        public string RecipientName2 { get; set; }
        public string RecipientName3 { get; set; }
        public string ContentBase64 { get; set; }
    }

    /// <summary>
    /// Holds the streams taken from an OutlookDataObject and turns them into byte arrays and parsed
    /// records.
    /// </summary>
    public class OutlookMsgParser : IDisposable
    {
        private OutlookDataObject DataObject { get; set; }
        private MemoryStream[] OutlookStreams { get; set; }

        public List<byte[]> Streams { get; set; }
        public List<OutlookMsgParserDataObject> Items { get; set; }
        /// <summary>
        /// True when the "FileContents" data holds at least one stream; Streams, Items and
        /// OutlookStreams are assigned only in that case.
        /// </summary>
        public bool IsOutlookMsg { get; set; }

        public OutlookMsgParser(OutlookDataObject dataObject)
        {
            DataObject = dataObject;

            // Casts the "FileContents" data to a MemoryStream array, one stream per message.
            var streams = (MemoryStream[])dataObject.GetData("FileContents");

            IsOutlookMsg = streams.Length > 0;

            if (IsOutlookMsg)
            {
                Streams = new List<byte[]>(streams.Length);
                OutlookStreams = streams;

                Items = new List<OutlookMsgParserDataObject>(streams.Length);

                var msgStreams = new List<byte[]>(streams.Length);

                foreach (var stream in OutlookStreams)
                {
                    // Rewinds each stream so the Message reader starts at its first byte.
                    stream.Position = 0;

                    using (var msg = new DocumentServices.Modules.Readers.MsgReader.Outlook.Storage.Message(stream))
                    {
                        // Each message is saved under a random name in the temp folder, read back
                        // as bytes into Streams, then deleted.
                        var tmpName = Path.GetRandomFileName() + ".msg";
                        tmpName = Path.Combine(Path.GetTempPath(), tmpName);

                        msg.Save(tmpName);

                        msgStreams.Add(File.ReadAllBytes(tmpName));
                        File.Delete(tmpName);
                    }
                }

                Streams = msgStreams;
            }
        }

        /// <summary>
        /// Appends one record to Items per stored stream. Needs IsOutlookMsg to be true, because
        /// OutlookStreams and Items stay null otherwise.
        /// </summary>
        public void ParseStreams()
        {
            foreach (var stream in OutlookStreams)
            {
                var dataObject = new OutlookMsgParserDataObject();

                using (var msg = new DocumentServices.Modules.Readers.MsgReader.Outlook.Storage.Message(stream))
                {
                    #region Received

                    // The received time starts from the header's DateSent when headers exist.
                    if (msg.Headers != null && msg.Headers.DateSent != null)
                        dataObject.ReceivedTime = msg.Headers.DateSent;

                    // When the year is still 1753, ReceivedOn replaces the value if it is
                    // non-null; otherwise the value stays as it is.
                    if (dataObject.ReceivedTime.Year == 1753)
                        dataObject.ReceivedTime = msg.ReceivedOn ?? dataObject.ReceivedTime;

                    #endregion Received

                    #region EntryId

                    // The id comes from the header's Message-ID; if that is null or empty, the
                    // MAPI property string for tag "0FFF" is used.
                    if (msg.Headers != null && msg.Headers.MessageId != null)
                        dataObject.EntryId = msg.Headers.MessageId;

                    if (string.IsNullOrEmpty(dataObject.EntryId))
                        dataObject.EntryId = msg.GetMapiPropertyString("0FFF");

                    #endregion EntryId

                    dataObject.SubjectBase64 = msg.Subject.ToBase64String();
                    dataObject.BodyTextBase64 = msg.BodyText.ToBase64String();
                    dataObject.SenderEmailAddress = msg.Sender.Email;

                    // When the sender record gives no email address, the header's From address is
                    // used if headers and From exist.
                    if (string.IsNullOrEmpty(dataObject.SenderEmailAddress))
                        if (msg.Headers != null && msg.Headers.From != null)
                            dataObject.SenderEmailAddress = msg.Headers.From.Address;

                    dataObject.SenderName = msg.Sender.DisplayName;

                    // The display name uses the same fallback to the header's From.
                    if (string.IsNullOrEmpty(dataObject.SenderName))
                        if (msg.Headers != null && msg.Headers.From != null)
                            dataObject.SenderName = msg.Headers.From.DisplayName;

                    // Header To addresses are used only when the message has no recipient entries,
                    // filling up to three slots in order.
                    if (msg.Recipients.Count == 0 && msg.Headers != null)
                    {
                        if (msg.Headers.To.Count > 0)
                        {
                            dataObject.RecipientEmailAddress1 = msg.Headers.To[0].Address;
                            dataObject.RecipientName1 = msg.Headers.To[0].DisplayName;
                        }
                        if (msg.Headers.To.Count > 1)
                        {
                            dataObject.RecipientEmailAddress2 = msg.Headers.To[1].Address;
                            dataObject.RecipientName2 = msg.Headers.To[1].DisplayName;
                        }
                        if (msg.Headers.To.Count > 2)
                        {
                            dataObject.RecipientEmailAddress3 = msg.Headers.To[2].Address;
                            dataObject.RecipientName3 = msg.Headers.To[2].DisplayName;
                        }
                    }

                    // Recipient entries take precedence; each address slot falls back to the
                    // display name when Email is null or empty, so a recipient with no email still
                    // gets a non-empty address slot if it has a name.
                    if (msg.Recipients.Count > 0)
                    {
                        var recipient = msg.Recipients[0];

                        dataObject.RecipientEmailAddress1 = string.IsNullOrEmpty(recipient.Email)
                            ? recipient.DisplayName
                            : recipient.Email;

                        dataObject.RecipientName1 = recipient.DisplayName;
                    }

                    if (msg.Recipients.Count > 1)
                    {
                        var recipient = msg.Recipients[1];

                        dataObject.RecipientEmailAddress2 = string.IsNullOrEmpty(recipient.Email)
                            ? recipient.DisplayName
                            : recipient.Email;

                        dataObject.RecipientName2 = recipient.DisplayName;
                    }

                    if (msg.Recipients.Count > 2)
                    {
                        var recipient = msg.Recipients[2];

                        dataObject.RecipientEmailAddress3 = string.IsNullOrEmpty(recipient.Email)
                            ? recipient.DisplayName
                            : recipient.Email;

                        dataObject.RecipientName3 = recipient.DisplayName;
                    }

                    // Saves the whole message into memory and stores it base64-encoded in
                    // ContentBase64.
                    using (var dataStream = new MemoryStream())
                    {
                        msg.Save(dataStream);
                        dataObject.ContentBase64 = Convert.ToBase64String(dataStream.ToArray());
                    }
                }

                Items.Add(dataObject);
            }
        }

        /// <summary>
        /// Disposes each kept stream. Returns early when none were kept, which is the case when
        /// IsOutlookMsg was false.
        /// </summary>
        public void Dispose()
        {
            if (OutlookStreams == null)
                return;

            foreach (var stream in OutlookStreams)
                stream.Dispose();
        }
    }
}
