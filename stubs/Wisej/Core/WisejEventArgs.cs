// Stand-in for Wisej.Core.WisejEventArgs, WiredEvents and the posted files of an upload.
using System;
using System.Collections.Generic;
using System.IO;

namespace Wisej.Core
{
    /// <summary>An event the browser sent for a component: its type and its parameters.</summary>
    public class WisejEventArgs : EventArgs
    {
        public WisejEventArgs(string type, object parameters = null)
        {
            Type = type;
            Parameters = parameters as DynamicObject ?? new DynamicObject();
        }

        public string Type { get; }

        public dynamic Parameters { get; }
    }

    /// <summary>The browser events a component asks to hear about, as "name(Param,...)" entries.</summary>
    public class WiredEvents : List<string>
    {
        public void Add(params string[] events)
        {
            AddRange(events);
        }
    }

    public class HttpPostedFile
    {
        public HttpPostedFile(string fileName, string contentType, byte[] content)
        {
            FileName = fileName;
            ContentType = contentType;
            Content = content ?? new byte[0];
        }

        public string FileName { get; }
        public string ContentType { get; }
        public int ContentLength => Content.Length;
        internal byte[] Content { get; }
        public Stream InputStream => new MemoryStream(Content, false);

        public void SaveAs(string path) => File.WriteAllBytes(path, Content);
    }

    public class HttpFileCollection : List<HttpPostedFile>
    {
        public HttpFileCollection()
        {
        }

        public HttpFileCollection(IEnumerable<HttpPostedFile> files)
            : base(files)
        {
        }

        public string[] AllKeys => ConvertAll(f => f.FileName).ToArray();

        public HttpPostedFile this[string name] => Find(f => f.FileName == name);
    }
}
