// Stand-in for the document library that Program.cs uses, which no registry serves here (paid
// licence). Only the members Program.cs calls: it reads word/document.xml of a .docx into these
// objects, and Save sends the changed .docx to an ASP.NET response.
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Web;
using System.Xml.Linq;

namespace Syncfusion.DocIO
{
    public enum FormatType { Docx }
}

namespace Syncfusion.DocIO.DLS
{
    public enum HttpContentDisposition { Attachment }

    public class WordDocument
    {
        const string Part = "word/document.xml";
        readonly byte[] package;
        readonly XDocument xml;

        public WordDocument(string path)
        {
            package = File.ReadAllBytes(path);
            // Only a .docx package is read in this stub, so a .doc or other format throws, unlike
            // DocIO, which detects and opens several formats.
            using (var zip = new ZipArchive(new MemoryStream(package)))
            using (Stream part = zip.GetEntry(Part).Open())
                xml = XDocument.Load(part);
            XElement body = xml.Root.Element(Entity.W + "body");
            Bookmarks = new BookmarkCollection(body);
            // LastSection here spans the whole body, so in a document with several sections it
            // also holds the content of earlier sections, unlike DocIO, whose last section covers
            // only its own part.
            LastSection = new WSection(body);
        }

        public BookmarkCollection Bookmarks { get; }
        public WSection LastSection { get; }

        public void Save(string fileName, FormatType formatType, HttpResponse response, HttpContentDisposition contentDisposition)
        {
            var output = new MemoryStream();
            output.Write(package, 0, package.Length);
            using (var zip = new ZipArchive(output, ZipArchiveMode.Update, true))
            {
                zip.GetEntry(Part).Delete();
                using (Stream part = zip.CreateEntry(Part).Open())
                    xml.Save(part);
            }
            response.Clear();
            response.ContentType = "application/vnd.openxmlformats-officedocument.wordprocessingml.document";
            response.AddHeader("Content-Disposition", contentDisposition.ToString().ToLowerInvariant() + "; filename=\"" + fileName + "\"");
            response.BinaryWrite(output.ToArray());
        }
    }

    public class Entity
    {
        internal static readonly XNamespace W = "http://schemas.openxmlformats.org/wordprocessingml/2006/main";
        internal readonly XElement Element;

        internal Entity(XElement element) { Element = element; }

        public Entity Owner => Wrap(Element.Parent);

        // A detached deep copy.
        public Entity Clone() => Wrap(new XElement(Element));

        internal static Entity Wrap(XElement element)
        {
            if (element == null || element.Name == W + "document") return null;
            if (element.Name == W + "p") return new WParagraph(element);
            if (element.Name == W + "tr") return new WTableRow(element);
            if (element.Name == W + "tbl") return new WTable(element);
            // Other elements, such as the body and table cells, come back as a plain Entity in
            // this stub, whereas DocIO gives a paragraph's owner as a text body or a table cell.
            return new Entity(element);
        }
    }

    public class ParagraphItem : Entity
    {
        internal ParagraphItem(XElement element) : base(element) { }

        public WParagraph OwnerParagraph => (WParagraph)Wrap(Element.Ancestors(W + "p").FirstOrDefault());
    }

    public class WParagraph : Entity
    {
        internal WParagraph(XElement element) : base(element) { }

        public bool IsInCell => Element.Ancestors(W + "tc").Any();
    }

    public class WTableRow : Entity
    {
        internal WTableRow(XElement element) : base(element) { }
    }

    public class WTable : Entity
    {
        internal WTable(XElement element) : base(element) { Rows = new EntityCollection<WTableRow>(element, W + "tr"); }

        public EntityCollection<WTableRow> Rows { get; }
    }

    public class WTextBody : Entity
    {
        internal WTextBody(XElement element) : base(element) { ChildEntities = new EntityCollection<Entity>(element, null); }

        public EntityCollection<Entity> ChildEntities { get; }
    }

    public class WSection
    {
        internal WSection(XElement body)
        {
            Body = new WTextBody(body);
            Tables = new EntityCollection<WTable>(body, Entity.W + "tbl");
        }

        public WTextBody Body { get; }
        public EntityCollection<WTable> Tables { get; }
    }

    // The child elements of one owner element that have the given name (all of them for null).
    public class EntityCollection<T> where T : Entity
    {
        readonly XElement owner;
        readonly XName name;

        internal EntityCollection(XElement owner, XName name)
        {
            this.owner = owner;
            this.name = name;
        }

        IEnumerable<XElement> Items => name == null ? owner.Elements() : owner.Elements(name);

        public T this[int index] => (T)Entity.Wrap(Items.ElementAt(index));

        // Appends the entity, before the body's closing section properties, and returns its index.
        public int Add(T entity)
        {
            XElement sectPr = owner.Element(Entity.W + "sectPr");
            if (sectPr == null) owner.Add(entity.Element);
            else sectPr.AddBeforeSelf(entity.Element);
            return Items.ToList().IndexOf(entity.Element);
        }

        public void Remove(T entity)
        {
            if (entity.Element.Parent == owner) entity.Element.Remove();
        }
    }

    public class BookmarkCollection
    {
        readonly XElement body;

        internal BookmarkCollection(XElement body) { this.body = body; }

        public Bookmark FindByName(string name)
        {
            XElement start = body.Descendants(Entity.W + "bookmarkStart").FirstOrDefault(b => (string)b.Attribute(Entity.W + "name") == name);
            return start == null ? null : new Bookmark(new ParagraphItem(start));
        }
    }

    public class Bookmark
    {
        internal Bookmark(ParagraphItem start) { BookmarkStart = start; }

        public ParagraphItem BookmarkStart { get; }
    }
}
