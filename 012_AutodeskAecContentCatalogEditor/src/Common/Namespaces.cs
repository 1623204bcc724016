// Namespaces that the files import and that hold no types of their own in this program.
namespace Autodesk.Aec.Content.CatalogEditor.XmlUtility { }
namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.PartOfContentLib { }
namespace Autodesk.Aec.Content.CatalogEditor.Localization { }
namespace Autodesk.Aec.Content.CatalogEditor.ViewModel.CustomControlsView { }
namespace Autodesk.Aec.Content.CatalogEditor.ContentManifest { }
