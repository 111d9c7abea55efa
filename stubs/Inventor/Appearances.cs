// Stand-in for Inventor's API: appearance assets. The application's "Inventor Material Library"
// holds a set of appearances by name; CopyTo copies one into a document's own Assets, and an
// occurrence shows the appearance it is given.
using System;
using System.Collections.Generic;

namespace Inventor
{
    public enum AssetTypeEnum { kAssetTypeMaterial = 99073, kAssetTypeAppearance = 99074, kAssetTypePhysical = 99075 }

    public partial class Application
    {
        private AssetLibraries assetLibraries;
        public AssetLibraries AssetLibraries => assetLibraries ?? (assetLibraries = new AssetLibraries());
    }

    public partial class AssetLibraries : InvCollection<AssetLibrary>
    {
        internal AssetLibraries()
        {
            AddItem(new AssetLibrary("Inventor Material Library", new[]
            {
                "Red", "Dark Green", "Blue - Wall Paint - Glossy", "Yellow", "Orange", "Magenta", "Snow", "Cyan", "Violet",
                "Cadet Blue", "Canary", "Pink", "Turquoise", "Olive Green", "Light Red", "Light Beige", "Light Steel Blue", "Wheat",
                "Aluminum - Polished", "Foil Gold", "Gunmetal", "Chrome - Polished", "Copper - Polished", "Brass - Satin", "Titanium",
            }));
        }

        protected override string NameOf(AssetLibrary item) => item.DisplayName;
    }

    public partial class AssetLibrary : InventorObject
    {
        internal AssetLibrary(string name, IEnumerable<string> appearances)
        {
            DisplayName = name;
            AppearanceAssets = new AssetsEnumerator();
            foreach (string a in appearances) AppearanceAssets.AddItem(new Asset(a, AssetTypeEnum.kAssetTypeAppearance, this));
        }

        public string DisplayName { get; }
        public string InternalName => DisplayName;
        public AssetsEnumerator AppearanceAssets { get; }
    }

    public partial class AssetsEnumerator : InvCollection<Asset>
    {
        protected override string NameOf(Asset item) => item.DisplayName;
    }

    /// <summary>A document's own assets: Item by name or display name, throwing when missing.</summary>
    public partial class Assets : InvCollection<Asset>
    {
        protected override string NameOf(Asset item) => item.DisplayName;
        internal void Add(Asset a) { AddItem(a); Undo.Record(() => RemoveItem(a)); }
    }

    public partial class Asset : InventorObject
    {
        internal Asset(string name, AssetTypeEnum assetType, object parent)
        {
            Name = name; DisplayName = name; AssetType = assetType; Parent = parent;
        }

        public string Name { get; }
        public string DisplayName { get; set; }
        public AssetTypeEnum AssetType { get; }
        public object Parent { get; }

        /// <summary>Copies the asset into the document's Assets and returns the copy.</summary>
        public Asset CopyTo(object document, bool replaceExisting = false)
        {
            Document doc = (Document)document;
            var copy = new Asset(Name, AssetType, doc) { DisplayName = DisplayName };
            doc.Assets.Add(copy);
            return copy;
        }
    }

    public abstract partial class _Document
    {
        private Assets assets;
        public Assets Assets => assets ?? (assets = new Assets());
    }

    public partial class ComponentOccurrence
    {
        private Asset appearance;

        /// <summary>The appearance the occurrence shows (Nothing: its part's own).</summary>
        public Asset Appearance
        {
            get => appearance;
            set => Undo.Set(ref appearance, value, old => appearance = old);
        }
    }
}
