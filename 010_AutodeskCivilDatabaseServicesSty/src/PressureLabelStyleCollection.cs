/*
 * Defines a sealed LabelStyleCollection subclass that adds no members of its own and passes its
 * tree id unchanged to the base constructor.
 */
namespace Autodesk.Civil.DatabaseServices.Styles
{
  internal sealed class PressureLabelStyleCollection : global::Autodesk.Civil.DatabaseServices.Styles.LabelStyleCollection
  {
    internal PressureLabelStyleCollection(global::AeccDbTreeOid treeOid)
      : base(treeOid)
    { }
  }
}
