// Stand-in for the sheet set library AutoCAD_SheetSet (not to be had). The real .dst format cannot
// be had either: this one reads and writes the plain XML form that README.md describes. Only the
// members the parts call.
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace AutoCAD_SheetSet
{
    public class SheetSet
    {
        internal static string LicensingDll { get; private set; }
        internal static string ErrorText { get; private set; }

        readonly string path;
        readonly XDocument document;

        public Dictionary<string, CustomProp> SheetSetCustomProps { get; }
        /// <summary>Every subset (its XElement) and sheet (a Sheet), in file order.</summary>
        public Dictionary<string, object> AllItems { get; } = new Dictionary<string, object>();

        public SheetSet(string path)
        {
            this.path = path;
            document = XDocument.Load(path, LoadOptions.PreserveWhitespace);
            SheetSetCustomProps = CustomProp.Of(document.Root);
            foreach (var item in document.Root.Descendants().Where(e => e.Name == "Subset" || e.Name == "Sheet"))
                AllItems.Add("Item" + AllItems.Count, item.Name == "Sheet" ? new Sheet(item) : (object)item);
        }

        public static void Activate(string dll, string errorText)
        {
            LicensingDll = dll;
            ErrorText = errorText;
        }

        public int SheetsCount() => AllItems.Values.OfType<Sheet>().Count();

        /// <summary>Writes every change back over the file it was opened from.</summary>
        public void Save(bool prompt, object options) => document.Save(path, SaveOptions.DisableFormatting);
    }

    public class Sheet
    {
        readonly XElement element;

        public Dictionary<string, CustomProp> SheetCustomProps { get; }

        internal Sheet(XElement element)
        {
            this.element = element;
            SheetCustomProps = CustomProp.Of(element);
        }

        public string Title { get => Get("title"); set => element.SetAttributeValue("title", value); }
        public string Number { get => Get("number"); set => element.SetAttributeValue("number", value); }
        public string Description { get => Get("description"); set => element.SetAttributeValue("description", value); }
        public string Purpose { get => Get("purpose"); set => element.SetAttributeValue("purpose", value); }
        public string Category { get => Get("category"); set => element.SetAttributeValue("category", value); }
        public string Revision { get => Get("revision"); set => element.SetAttributeValue("revision", value); }

        string Get(string name) => (string)element.Attribute(name) ?? "";
    }

    public class CustomProp
    {
        readonly XElement element;

        CustomProp(XElement element)
        {
            this.element = element;
        }

        public string propName => (string)element.Attribute("name") ?? "";
        public string propValue { get => (string)element.Attribute("value") ?? ""; set => element.SetAttributeValue("value", value); }

        /// <summary>The custom properties directly under a sheet set or sheet element, by name.</summary>
        internal static Dictionary<string, CustomProp> Of(XElement owner)
        {
            var properties = new Dictionary<string, CustomProp>();
            foreach (var element in owner.Elements("Property"))
                properties[(string)element.Attribute("name") ?? ""] = new CustomProp(element);
            return properties;
        }
    }
}
