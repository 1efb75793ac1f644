// Stand-in for CATIA V5's automation interface. CATIA is a CAD system that is not rebuilt here:
// these classes carry only the members the project's code and its examples call, and behave as
// one running session (every Application sees the same documents). Save and SaveAs write a small
// file at the document's path so that file-system checks see it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace INFITF
{
    [ProgId("CATIA.Application")]
    public class Application
    {
        private static readonly Documents s_Documents = new Documents();
        private static bool s_RefreshDisplay = true;

        public Documents Documents { get { return s_Documents; } }

        public Document ActiveDocument { get { return s_Documents.Active; } }

        /// <summary>False holds the display still while a macro changes documents; the session's own state.</summary>
        public bool RefreshDisplay { get { return s_RefreshDisplay; } set { s_RefreshDisplay = value; } }
    }

    public class Documents : IEnumerable
    {
        private readonly List<Document> m_List = new List<Document>();

        internal Document Active { get; set; }

        /// <summary>Opens a new document of the given type ("Product" or "Part") and activates it.</summary>
        public Document Add(string type)
        {
            Document doc = Create(type, null);
            Active = doc;
            return doc;
        }

        internal Document Create(string type, string partNumber)
        {
            Document doc;
            int number = m_List.Count + 1;
            if (type == "Product")
                doc = new ProductStructureTypeLib.ProductDocument(partNumber ?? "Product" + number);
            else if (type == "Part")
                doc = new MECMOD.PartDocument(partNumber ?? "Part" + number);
            else
                throw new COMException("Unknown document type " + type);
            m_List.Add(doc);
            return doc;
        }

        /// <summary>Finds an open document by its name; an unknown name throws as CATIA does.</summary>
        public Document Item(object index)
        {
            // Only names are matched here: the index is turned into a string and compared with
            // Name, so Item(1) throws, unlike CATIA, whose Documents.Item also takes a 1-based
            // number.
            Document doc = m_List.Find(d => d.Name == Convert.ToString(index));
            if (doc == null)
                throw new COMException("The document " + index + " is not open");
            return doc;
        }

        internal void Remove(Document doc)
        {
            m_List.Remove(doc);
            if (Active == doc)
                Active = m_List.Count > 0 ? m_List[m_List.Count - 1] : null;
        }

        public IEnumerator GetEnumerator() { return m_List.GetEnumerator(); }
    }

    public abstract class Document
    {
        private string m_Name;
        private string m_Path = "";

        protected Document(string name) { m_Name = name; Saved = true; }

        protected abstract string Extension { get; }

        public string Name { get { return m_Name + Extension; } }

        private string FullName { get { return System.IO.Path.Combine(m_Path, Name); } }

        /// <summary>The folder of the saved file, empty while the document was never saved.</summary>
        public string Path { get { return m_Path; } }

        public bool Saved { get; internal set; }

        public void Save()
        {
            if (m_Path.Length == 0)
                throw new COMException("The document " + Name + " was never saved; use SaveAs");
            try
            {
                File.WriteAllText(FullName, GetType().Name + " " + Name);
            }
            catch (IOException e)
            {
                // CATIA reports a file it cannot write as a COM error.
                throw new COMException(e.Message);
            }
            Saved = true;
        }

        public void SaveAs(string fileName)
        {
            string file = fileName.Replace('\\', System.IO.Path.DirectorySeparatorChar);
            if (!file.EndsWith(Extension, StringComparison.OrdinalIgnoreCase))
                file += Extension;
            m_Path = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(file));
            m_Name = System.IO.Path.GetFileNameWithoutExtension(file);
            Save();
        }

        public void Close()
        {
            new Application().Documents.Remove(this);
        }
    }
}

namespace ProductStructureTypeLib
{
    public class ProductDocument : INFITF.Document
    {
        private readonly Product m_Product;

        public ProductDocument(string partNumber) : base(partNumber)
        {
            m_Product = new Product(this, partNumber);
        }

        protected override string Extension { get { return ".CATProduct"; } }

        public Product Product { get { return m_Product; } }
    }

    public class Product
    {
        private readonly object m_Parent;
        private readonly Product m_Reference;
        private readonly Products m_Products;

        /// <summary>The root product of a document: its own reference.</summary>
        internal Product(INFITF.Document doc, string partNumber)
        {
            m_Parent = doc;
            m_Reference = this;
            m_Products = new Products(this);
            Name = partNumber;
            PartNumber = partNumber;
            Definition = "";
            Nomenclature = "";
            Revision = "";
            DescriptionRef = "";
        }

        /// <summary>An instance of a reference product inside a parent's Products.</summary>
        internal Product(Products parent, Product reference, string name)
        {
            m_Parent = parent;
            m_Reference = reference;
            Name = name;
        }

        public string Name { get; set; }

        public object Parent { get { return m_Parent; } }

        public Product ReferenceProduct { get { return m_Reference; } }

        public Products Products { get { return m_Reference.m_Products; } }

        public string PartNumber
        {
            get { return m_Reference == this ? m_PartNumber : m_Reference.PartNumber; }
            set { if (m_Reference == this) m_PartNumber = value; else m_Reference.PartNumber = value; }
        }
        private string m_PartNumber;

        public string Definition { get; set; }
        public string Nomenclature { get; set; }
        public string Revision { get; set; }
        public string DescriptionRef { get; set; }
    }

    public class Products : IEnumerable
    {
        private readonly Product m_Owner;
        private readonly List<Product> m_List = new List<Product>();

        internal Products(Product owner) { m_Owner = owner; }

        public int Count { get { return m_List.Count; } }

        /// <summary>1-based, as automation collections are.</summary>
        public Product Item(int index)
        {
            // Takes only a number here, unlike CATIA, which also accepts a product name; an index
            // outside 1..Count throws the list's ArgumentOutOfRangeException rather than a
            // COMException.
            return m_List[index - 1];
        }

        /// <summary>Creates a new document of the given type ("Product" or "Part") and inserts an instance of it.</summary>
        public Product AddNewComponent(string type, string partNumber)
        {
            INFITF.Document doc = new INFITF.Application().Documents.Create(type, partNumber);
            Product reference = doc is ProductDocument
                ? ((ProductDocument)doc).Product
                : ((MECMOD.PartDocument)doc).Product;
            int n = m_List.FindAll(p => p.PartNumber == partNumber).Count + 1;
            Product instance = new Product(this, reference, partNumber + "." + n);
            m_List.Add(instance);
            ((INFITF.Document)m_Owner.Parent).Saved = false;
            return instance;
        }

        public IEnumerator GetEnumerator() { return m_List.GetEnumerator(); }
    }
}

namespace MECMOD
{
    public class PartDocument : INFITF.Document
    {
        private readonly Part m_Part = new Part();
        private readonly ProductStructureTypeLib.Product m_Product;

        public PartDocument(string partNumber) : base(partNumber)
        {
            m_Product = new ProductStructureTypeLib.Product(this, partNumber);
        }

        protected override string Extension { get { return ".CATPart"; } }

        public Part Part { get { return m_Part; } }

        public ProductStructureTypeLib.Product Product { get { return m_Product; } }
    }

    public class Part
    {
        private readonly Bodies m_Bodies = new Bodies();
        private readonly AxisSystems m_Axis = new AxisSystems();

        public Bodies Bodies { get { return m_Bodies; } }

        public AxisSystems AxisSystems { get { return m_Axis; } }
    }

    public class Body
    {
        public string Name { get; set; }
    }

    public class AxisSystem
    {
        public string Name { get; set; }
    }

    /// <summary>A new part holds one body, PartBody, as in CATIA.</summary>
    public class Bodies : IEnumerable
    {
        private readonly List<Body> m_List = new List<Body> { new Body { Name = "PartBody" } };

        public int Count { get { return m_List.Count; } }

        public Body Add()
        {
            Body b = new Body { Name = "Body." + (m_List.Count + 1) };
            m_List.Add(b);
            return b;
        }

        public IEnumerator GetEnumerator() { return m_List.GetEnumerator(); }
    }

    public class AxisSystems : IEnumerable
    {
        private readonly List<AxisSystem> m_List = new List<AxisSystem>();

        public AxisSystem Add()
        {
            AxisSystem a = new AxisSystem { Name = "Axis System." + (m_List.Count + 1) };
            m_List.Add(a);
            return a;
        }

        public IEnumerator GetEnumerator() { return m_List.GetEnumerator(); }
    }
}
