/*
 * Models a message made of a channel, a function, indexed groups of key/value payload entries and
 * attached files, and converts it to and from three wire forms. The forms are XML text,
 * gzip-compressed XML bytes, and a ';'-delimited text form in which each payload group is
 * ASCII-encoded then Base64-encoded. Entries reach their group through AddPayload, and each
 * group's ToString concatenates them into one "k=v;k2=v2;" string. Each writer has a matching
 * static reader. Both XML readers are built with DTD processing prohibited and no resolver.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using System.IO.Compression;

namespace Calbefen.Library.Rds
{
    /// <summary>
    /// A file carried by a message: FilePath is kept as given and Contents holds the raw bytes,
    /// which only the text form turns into Base64.
    /// </summary>
    [Serializable]
    public class RdsMessageFile
    {
        public string FilePath { get; set; }
        public byte[] Contents { get; set; }
    }

    [Serializable]
    public class RdsMessagePayload
    {
        /// <summary>
        /// Each entry is stored as "key=value;", with Index naming the group that AddPayload filed
        /// it under.
        /// </summary>
        public List<string> Data { get; set; }
        public string Index { get; set; }

        /// <summary>
        /// Data starts as an empty list so AddPayload can append without a null check.
        /// </summary>
        public RdsMessagePayload()
        {
            Data = new List<string>();
        }

        public override string ToString()
        {
            // Entries are joined with no separator because each already ends in ';', e.g.
            // ["a=x;","b=y;"] gives "a=x;b=y;".
            return string.Join("", Data.ToArray());
        }
    }

    [Serializable]
    public class RdsMessage
    {
        public string Channel { get; set; }
        public string Function { get; set; }
        public List<RdsMessageFile> Files { get; set; }
        public List<RdsMessagePayload> Payloads { get; set; }

        /// <summary>
        /// Empty defaults make a new message write as "Channel=;Function=;Data=;" in the text form
        /// instead of failing on null lists.
        /// </summary>
        public RdsMessage()
        {
            Channel = string.Empty;
            Function = string.Empty;
            Files = new List<RdsMessageFile>();
            Payloads = new List<RdsMessagePayload>();
        }

        public void AddFile(string filePath, byte[] fileContent)
        {
            Files.Add(new RdsMessageFile { FilePath = filePath, Contents = fileContent });
        }

        public void AddPayload(string index, string key, string data)
        {
            // Looks for an existing group by ordinal string equality, so "1" and "01" are separate
            // groups and the first match wins.
            RdsMessagePayload pd = null;
            foreach(var p in Payloads)
            {
                if (p.Index == index)
                {
                    pd = p;
                    break;
                }
            }

            // A new index adds a group at the end, so groups keep first-use order, e.g.
            // AddPayload("1","a","x") then AddPayload("1","b","y") yields one group with
            // "a=x;b=y;".
            if (pd == null)
            {
                pd = new RdsMessagePayload { Index = index };
                Payloads.Add(pd);
            }

            // Key and value are not escaped; the parser splits each entry at its first '=' and
            // rejoins pieces split apart by a ';' inside a value.
            pd.Data.Add($"{key}={data};");
        }

        public string ToFriendlyString()
        {
            var sb = new StringBuilder();
            sb.AppendLine($"Channel: {Channel}");
            sb.AppendLine($"Function: {Function}");
            sb.AppendLine($"Payloads: ");
            foreach(var p in Payloads)
            {
                sb.AppendLine($"\t{p.Index}: {p.ToString()}");
            }

            foreach(var f in Files)
            {
                // Files are listed under the Payloads heading with only their path and byte count.
                sb.AppendLine($"\t{f.FilePath} Filesize: {f.Contents.Length}");
            }

            return sb.ToString();
        }

        public string ToStringObject()
        {
            // Serializes under the runtime type of the instance.
            var serializerObj = new XmlSerializer(GetType());
            var sWriter = new StringWriter();
            serializerObj.Serialize(sWriter, this);
            return sWriter.ToString();
        }

        public string ToStringAccessCompat()
        {
            var sb = new StringBuilder();
            sb.Append($"Channel={Channel};");
            sb.Append($"Function={Function};");

            var payloads = new List<string>();
            foreach (var p in Payloads)
            {
                var scrubbedData = p.ToString();
                // Encoding.ASCII replaces any non-ASCII character with '?', so such characters do
                // not survive the round trip.
                var data2 = Encoding.ASCII.GetBytes(scrubbedData);
                var base64 = Convert.ToBase64String(data2);
                payloads.Add(base64);
            }

            // Groups are joined with '|', which Base64 never contains, giving e.g.
            // "Data=<b64>|<b64>;"; with no payloads this is "Data=;", which the parser skips.
            sb.Append($"Data={string.Join("|", payloads.ToArray())};");

            // File entries follow Data with a '|' terminator and no ';', so on parsing they all
            // land in the last ';'-separated piece.
            foreach(var f in Files)
            {
                //File::testfile.txt,Contents::asdasd
                sb.Append($"File::{f.FilePath},Contents::{Convert.ToBase64String(f.Contents)}|");
            }

            return sb.ToString();
        }

        public byte[] ToStreamBytes()
        {
            byte[] fileContents = null;

            using (var ms = new MemoryStream())
            using (var ms2 = new MemoryStream())
            {
                var serializer = new XmlSerializer(typeof(RdsMessage));
                serializer.Serialize(ms, this);
                // Rewinds the serialized XML so the copy loop reads it from the start.
                ms.Position = 0;

                // leaveOpen is true so ms2 stays usable after the gzip stream is closed.
                var compressStream = new GZipStream(ms2, CompressionMode.Compress, true);
                var buffer = new byte[1024];
                var bytesRead = 0;

                while ((bytesRead = ms.Read(buffer, 0, 1024)) != 0)
                {
                    compressStream.Write(buffer, 0, bytesRead);
                }
                // Closing flushes the final gzip block; reading ms2's length before this would
                // miss data.
                compressStream.Close();

                fileContents = new byte[ms2.Length];
                ms2.Position = 0;

                ms2.Read(fileContents, 0, (int)ms2.Length);
            }

            return fileContents;
        }

        private static XmlReaderSettings CreateSafeReaderSettings()
        {
            // DtdProcessing.Prohibit makes the reader throw on any DOCTYPE, and a null resolver
            // stops external resources from being fetched.
            return new XmlReaderSettings { DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null };
        }

        public static RdsMessage CreateMessageFromStringObject(string s)
        {
            var serializerObj = new XmlSerializer(typeof(RdsMessage));
            using (var reader = XmlReader.Create(new StringReader(s), CreateSafeReaderSettings()))
            {
                return (RdsMessage)serializerObj.Deserialize(reader);
            }
        }

        public static RdsMessage CreateMessageFromStringAccessCompat(string s)
        {
            var response = new RdsMessage();
            // Empty pieces, as from ";;", are dropped before the pieces are matched by key.
            var split = s.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
            foreach (var kp in split)
            {
                // The limit of 2 keeps every later '=' in the value, such as Base64 padding, and
                // "Channel=" yields one element, hence the Length checks.
                var Split = kp.Split(new char[] { '=' }, 2, StringSplitOptions.RemoveEmptyEntries);
                if (Split[0].StartsWith("Channel"))
                {
                    response.Channel = Split.Length > 1 ? Split[1] : string.Empty;
                }
                else if (Split[0].StartsWith("Function"))
                {
                    response.Function = Split.Length > 1 ? Split[1] : string.Empty;
                }
                else if (Split[0].StartsWith("Data"))
                {
                    if (Split.Length > 1 && !string.IsNullOrEmpty(Split[1]))
                    {
                        var dataSplit = Split[1].Split(new[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
                        // Groups are renumbered from 1 in segment order, so the original Index
                        // strings are not restored.
                        var index = 1;

                        foreach (string str in dataSplit)
                        {
                            // Convert.FromBase64String throws FormatException on a malformed
                            // segment, which aborts the whole parse.
                            var encodedStringBytes = Convert.FromBase64String(str);
                            var scrubbedData = Encoding.ASCII.GetString(encodedStringBytes);

                            // A part with no '=' is the rest of the value before it, which held a ';'.
                            var dataSplit2 = new List<string>();
                            foreach (var part in scrubbedData.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries))
                            {
                                if (part.IndexOf('=') < 0 && dataSplit2.Count > 0) dataSplit2[dataSplit2.Count - 1] += ";" + part;
                                else dataSplit2.Add(part);
                            }

                            foreach (var s2 in dataSplit2)
                            {
                                var eqIndex = s2.IndexOf('=');
                                // Keeps everything before the '='. A first part with no '='
                                // makes the length negative and throws.
                                var keyName = s2.Substring(0, eqIndex);
                                var value = s2.Substring(eqIndex + 1);

                                response.AddPayload(index.ToString(), keyName, value);
                            }

                            index++;
                        }
                    }
                }
                else if (Split[0].StartsWith("File::"))
                {
                    // Each piece between '|' is one file entry, and the trailing '|' leaves an
                    // empty piece that is removed.
                    var outputSplit = kp.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
                    foreach (var os in outputSplit)
                    {
                        // A piece holding only a NUL character is skipped rather than parsed as a
                        // file.
                        if (os != "\0")
                        {
                            //  File::testfile.txt,Contents::asdasd
                            // Split at the last ',', as the path may hold one and Base64 holds none.
                            var comma = os.LastIndexOf(',');
                            var commaSplit = new[] { os.Substring(0, comma), os.Substring(comma + 1) };
                            //  File::testfile.txt
                            var fileNameSplit = commaSplit[0].Split(new[] { "::" }, StringSplitOptions.None);
                            // Contents::asdasd
                            var contentsSplit = commaSplit[1].Split(new[] { "::" }, StringSplitOptions.None);

                            var fileContents = new byte[0];
                            // An empty Contents segment gives a zero-length array.
                            if (contentsSplit[1].Length > 0)
                            {
                                fileContents = Convert.FromBase64String(contentsSplit[1]);
                            }
                            // The path is the text between the first "::" and the next one.
                            response.AddFile(fileNameSplit[1], fileContents);
                        }
                    }
                }
            }

            return response;
        }

        public static RdsMessage CreateMessageFromStream(Stream s)
        {
            var msDecompress = new MemoryStream();
            var buffer = new byte[1024];

            // leaveOpen is false, so closing the gzip stream also closes the caller's stream s.
            var decompressStream = new GZipStream(s, CompressionMode.Decompress, false);
            var bytesRead = 0;

            while ((bytesRead = decompressStream.Read(buffer, 0, 1024)) != 0)
            {
                msDecompress.Write(buffer, 0, bytesRead);
            }

            decompressStream.Close();
            // Rewinds the decompressed XML before it is handed to the reader.
            msDecompress.Position = 0;

            var serializer = new XmlSerializer(typeof(RdsMessage));
            using (var reader = XmlReader.Create(msDecompress, CreateSafeReaderSettings()))
            {
                return (RdsMessage)serializer.Deserialize(reader);
            }
        }
    }

    /// <summary>
    /// Channel accepts any string, and this class gives a name to one value for it.
    /// </summary>
    public static class RdsChannels
    {
        public const string SimpleMessage = "Calbefen.RdsClient.SimpleMessage";
    }
}
