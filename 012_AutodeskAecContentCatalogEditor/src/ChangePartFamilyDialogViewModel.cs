/*
 * Holds the state of a dialog that moves a part to another part family: the current family, the
 * typed name of a target family, and the names of sibling families offered as choices. Assigning
 * PartTypeNode refills PartFamilyNames from that node's children and skips the one equal to
 * CurrentPartFamily, so CurrentPartFamily must be set first for that exclusion to happen.
 * IsAddNewPartFamily is derived from NewPartFamily and that list, which is why the NewPartFamily
 * setter raises a change notice for both.
 */
using System;
using System.Collections.ObjectModel;
using System.Windows;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;


namespace Autodesk.Aec.Content.CatalogEditor
{
    class ChangePartFamilyDialogViewModel : UIContextBase 
    {
        ObservableCollection<string> _partFamilyNames = new ObservableCollection<string>();
        string _currentPartFamily;
        string _newPartFamily;
        TreeNodeViewModel _partTypeNode;

        public string CurrentPartFamily
        {
            get { return _currentPartFamily; }
            set
            {
                // Input is trimmed before the comparison, so " Elbow " and "Elbow" count as the
                // same value and no second notification is raised; null stays null.
                string s = value;
                if (value != null)
                {
                    s = value.Trim();
                }
                if (!String.Equals(_currentPartFamily, s, StringComparison.Ordinal))
                {
                    _currentPartFamily = s;
                    OnPropertyChanged("CurrentPartFamily");
                }
            }
        }

        public ObservableCollection<string> PartFamilyNames
        {
            get { return _partFamilyNames; }
        }

        public string NewPartFamily
        {
            get { return _newPartFamily;}
            set
            {
                string s = value;
                if (value != null)
                {
                    s = value.Trim();
                }
                if (!String.Equals(_newPartFamily, s, StringComparison.Ordinal))
                {
                    _newPartFamily = s;
                    OnPropertyChanged("NewPartFamily");
                    OnPropertyChanged("IsAddNewPartFamily");
                }
            }
        }

        public TreeNodeViewModel PartTypeNode
        {
            get
            {
                return _partTypeNode;               
            }
            set
            {
                _partTypeNode = value;
                _partFamilyNames.Clear();
                if (PartTypeNode.NodeType == TreeNodeType.PartTypeNode)
                {
                    foreach (TreeNodeViewModel partFamily in _partTypeNode.Children)
                    {
                        // String.Equals here is ordinal and case-sensitive, so a child whose name
                        // differs from CurrentPartFamily only in case stays in the list.
                        if (!String.Equals(_currentPartFamily, partFamily.Name))
                        {
                            _partFamilyNames.Add(partFamily.Name);
                        }
                    }
                }
                OnPropertyChanged("PartFamilies");
            }
        }

        public bool IsAddNewPartFamily
        {
            // True when NewPartFamily equals none of the listed names under case-sensitive
            // comparison, so "elbow" counts as absent when only "Elbow" is listed.
            get { return  !_partFamilyNames.Contains(NewPartFamily); }
        }
    }
}
