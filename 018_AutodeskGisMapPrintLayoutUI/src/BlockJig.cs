/*
 * Drags a block reference to an insertion point that the user picks in the drawing. On each cursor
 * move, Sampler asks for a point and stores it in _draggedPos. Whenever Sampler returns OK, Update
 * reads that point and moves the block and its attribute references by the offset from the block's
 * current position. ScaleBarJig reuses Update unchanged and only swaps in a prompt that carries a
 * keyword. _firstTime keeps the block hidden until the first Update runs.
 */
using System.Collections;
using System.Collections.Generic;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Gis.Map.PrintLayout.UI.Properties;

namespace Autodesk.Gis.Map.PrintLayout.UI
{
    internal class BlockJig : EntityJig
    {
        /// <summary>
        /// Holds the last point Sampler accepted. It starts at the origin, so a first sampled point
        /// of exactly (0,0,0) is reported as NoChange.
        /// </summary>
        protected Point3d _draggedPos;
        protected BlockReference _blockEntity;
        protected PrintLayoutElementType _pleType;
        /// <summary>
        /// Set to false after the first Update, so the block is switched to visible exactly once.
        /// </summary>
        protected bool _firstTime;

        internal BlockJig(BlockReference blockEntity, PrintLayoutElementType pleType)
            : base(blockEntity)
        {
            _blockEntity = blockEntity;
            _draggedPos = new Point3d(0.0, 0.0, 0.0);
            _pleType = pleType;
            _firstTime = true;
        }

        /// <summary>
        /// Reads the block's live position rather than a cached value. After Update moves the
        /// block, it equals _draggedPos.
        /// </summary>
        internal Point3d Position
        {
            get
            {
                return _blockEntity.Position;
            }
        }

        /// <summary>
        /// A new point gives OK and a repeated point gives NoChange, which lets the jig skip a
        /// redundant Update. Any other status gives Cancel, and that includes an empty Enter
        /// response allowed by NullResponseAccepted.
        /// </summary>
        protected override SamplerStatus Sampler(JigPrompts prompts)
        {
            JigPromptPointOptions opt = new JigPromptPointOptions();
            opt.Cursor = CursorType.NotSpecified;
            opt.UserInputControls = 
                (UserInputControls.Accept3dCoordinates |
                UserInputControls.NoNegativeResponseAccepted |
                UserInputControls.NoZeroResponseAccepted |
                UserInputControls.NullResponseAccepted |
                UserInputControls.GovernedByOrthoMode);
            // The element-type string is substituted into the resource format, so the prompt names
            // the kind of element being placed.
            string ple = Utils.GetPLEString(_pleType);
            opt.Message = string.Format(Resources.SelectInsertionPoint, ple);

            PromptPointResult result = prompts.AcquirePoint(opt);
            // A keyword returns OK without touching _draggedPos, so the following Update finds a
            // zero displacement and leaves everything in place.
            if (result.Status == PromptStatus.Keyword)
            {
                return SamplerStatus.OK;
            }

            if (result.Status == PromptStatus.OK)
            {
                Point3d point = result.Value;
                if (_draggedPos != point)
                {
                    _draggedPos = point;
                    return SamplerStatus.OK;
                }
                else
                {
                    return SamplerStatus.NoChange;
                }
            }

            return SamplerStatus.Cancel;
        }

        /// <summary>
        /// Works out the offset from the block's current position to the sampled point. For
        /// example, a block at (10,5,0) dragged to (12,8,0) gives (2,3,0), and that vector is added
        /// to the block and to each attribute.
        /// </summary>
        protected override bool Update()
        {
            if (_firstTime)
            {
                _blockEntity.Visible = true;
                _firstTime = false;
            }

            Vector3d displacement =
                _draggedPos - Position;

            // A zero offset returns before any attribute work, so no transaction is opened on
            // cursor moves that don't change the point.
            if (displacement.IsZeroLength())
            {
                return true;
            }

            // The attribute references are then shifted by the same vector, so they keep their
            // offset from the block.
            _blockEntity.Position += displacement;
            AttributeCollection attCol = _blockEntity.AttributeCollection;

            if (null != attCol && attCol.Count > 0)
            {
                // In a database-resident block, each collection item is an ObjectId that is opened
                // for write in one transaction and committed after the loop. Otherwise, each item
                // is cast straight to AttributeReference, and items that aren't one are skipped.
                if (null != _blockEntity.Database)
                {
                    using (Transaction trans = _blockEntity.Database.TransactionManager.StartTransaction())
                    {
                        IEnumerator enumerator = attCol.GetEnumerator();
                        while (enumerator.MoveNext())
                        {
                            ObjectId attId = (ObjectId)enumerator.Current;
                            AttributeReference attRef = trans.GetObject(attId, OpenMode.ForWrite) as AttributeReference;
                            if (null != attRef)
                            {
                                attRef.Position += displacement;
                                // The alignment point only applies to text that isn't
                                // left/baseline justified, so it is moved only in that case.
                                if (TextHorizontalMode.TextLeft != attRef.HorizontalMode ||
                                    TextVerticalMode.TextBase != attRef.VerticalMode)
                                {
                                    attRef.AlignmentPoint += displacement;
                                }
                            }
                        }
                        // Commits the attribute moves made inside this transaction.
                        trans.Commit();
                    }
                }
                else
                {
                    IEnumerator enumerator = attCol.GetEnumerator();
                    while (enumerator.MoveNext())
                    {
                        AttributeReference attRef = enumerator.Current as AttributeReference;
                        if (null != attRef)
                        {
                            attRef.Position += displacement;
                            if (TextHorizontalMode.TextLeft != attRef.HorizontalMode ||
                                TextVerticalMode.TextBase != attRef.VerticalMode)
                            {
                                attRef.AlignmentPoint += displacement;
                            }
                        }
                    }
                }
            }
            return true;
        }
    }

    /// <summary>
    /// Places a scale bar. It keeps BlockJig's Update but prompts with a resource message and the
    /// Properties keyword instead of the element-type message.
    /// </summary>
    internal class ScaleBarJig : BlockJig
    {
        /// <summary>
        /// The keyword the user can type at the insertion prompt. Sampler reports it as OK and
        /// leaves the position unchanged.
        /// </summary>
        public const string GlobalKeyword_Properties = "Properties";

        internal ScaleBarJig(BlockReference blockEntity)
            : base(blockEntity, PrintLayoutElementType.ScaleBar) { }

        protected override SamplerStatus Sampler(JigPrompts prompts)
        {
            //To let the user to pick a insertion point.
            string msg = Resources.InsertPleMessageAndKeywords;
            // The constant is passed as the keyword list, so typing Properties returns
            // PromptStatus.Keyword instead of a point.
            JigPromptPointOptions opt = new JigPromptPointOptions(msg, GlobalKeyword_Properties);
            opt.Cursor = CursorType.NotSpecified;
            opt.UserInputControls =
                (UserInputControls.Accept3dCoordinates |
                UserInputControls.NoNegativeResponseAccepted |
                UserInputControls.NoZeroResponseAccepted |
                UserInputControls.NullResponseAccepted |
                UserInputControls.GovernedByOrthoMode);

            PromptPointResult result = prompts.AcquirePoint(opt);
            if (result.Status == PromptStatus.Keyword)
            {
                return SamplerStatus.OK;
            }

            if (result.Status == PromptStatus.OK)
            {
                Point3d point = result.Value;
                if (_draggedPos != point)
                {
                    _draggedPos = point;
                    return SamplerStatus.OK;
                }
                else
                {
                    return SamplerStatus.NoChange;
                }
            }

            return SamplerStatus.Cancel;
        }
    }
}
