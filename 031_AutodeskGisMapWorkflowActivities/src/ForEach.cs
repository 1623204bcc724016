using System;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Workflow.ComponentModel;
using System.Workflow.ComponentModel.Compiler;
using System.Workflow.ComponentModel.Design;
using System.Workflow.Activities;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.Resource;

namespace Autodesk.Gis.Map.Workflow.Activities
{

    ///<summary>
    /// This activity implements the For - Each Activity. The enabled activity of this activity is executed on each item of the collection assigned as input
    /// The first child element is executed for every element of the collection provided as an input
    ///</summary>
    [Description("A loop to iterate over a container")]
    [ToolboxBitmap(typeof(ForEach), "Resources.ForEach.ico")]
    [ActivityValidator(typeof(MapForEachValidator))]
    [ToolboxCategory(typeof(UtilityCategory))]
    [ToolboxItem(typeof(ForEachToolboxItem))]
    public class ForEach : SequenceActivity
    {
        //Dependency properties for this activity
        public static DependencyProperty CollectionProperty = DependencyProperty.Register("Collection", typeof(ICollection), typeof(ForEach));
        public static DependencyProperty IterationVariableProperty = DependencyProperty.Register("IterationVariable", typeof(Object), typeof(ForEach));
        public static DependencyProperty IterationStringProperty = DependencyProperty.Register("IterationString", typeof(string), typeof(ForEach));
        public static DependencyProperty IterationIntegerProperty = DependencyProperty.Register("IterationInteger", typeof(int), typeof(ForEach));

        //Enumerator for the collection
        private IEnumerator enumerator;

        /// <summary>
        /// The collection based on whih this iteration will be done
        /// </summary>
        [MapCategory("InputParameters")]
        [MapWorkflowDescription("Collection")]
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public ICollection Collection
        {
            get
            {
                return ((ICollection)(base.GetValue(ForEach.CollectionProperty)));
            }
            set
            {
                base.SetValue(ForEach.CollectionProperty, value);
            }
        }


        /// <summary>
        /// The current item of the collection. The Enabled activity will be executed once for every iteration
        /// The value of the IterationVariable can be bound to any property in the activities inside the ForEach
        /// </summary>
        [MapCategory("OutputParameters")]
        [MapWorkflowDescription("IterationVariable")]
        [MapWorkflowDisplayName("IterationVariable")]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public object IterationVariable
        {
            get
            {
                return (object)base.GetValue(ForEach.IterationVariableProperty);
            }
            set
            {
                base.SetValue(ForEach.IterationVariableProperty, value);
            }
        }

        /// <summary>
        /// The Current IterationVariable object is converted to a string and set in IterationString. This will enable binding to 
        /// string targets in the activities inside the ForEach
        /// </summary>
        [MapCategory("OutputParameters")]
        [MapWorkflowDisplayName("IterationString")]
        [MapWorkflowDescription("IterationString")]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [BindingRules(typeof(string), "Any Category")]
        public string IterationString
        {
            get
            {
                return (string)base.GetValue(ForEach.IterationStringProperty);
            }
            set
            {
                base.SetValue(ForEach.IterationStringProperty, value);
            }
        }


        /// <summary>
        /// The Current IterationVariable object is converted to a int and set in IterationInteger. This will enable binding to 
        /// integer targets in the activities inside the ForEach
        /// </summary>

        [MapCategory("OutputParameters")]
        [MapWorkflowDescription("IterationInteger")]
        [MapWorkflowDisplayName("IterationInteger")]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [BindingRules(typeof(int), "Any Category")]
        public int IterationInteger
        {
            get
            {
                return ((int)(base.GetValue(ForEach.IterationIntegerProperty)));
            }
            set
            {
                base.SetValue(ForEach.IterationIntegerProperty, value);
            }
        }

        /// <summary>
        /// Constructor for ForEach
        /// </summary>
        public ForEach()
        {
            InitializeComponent();
            Description = LocalizedStrings.GetString("ForEachDescription");
        }


        /// <summary>
        /// Implementation of Execute. Calls ExecuteNextActivity to initiate the iteration
        /// </summary>
        /// <param name="executionContext"></param>
        /// <returns></returns>
        protected override ActivityExecutionStatus Execute(ActivityExecutionContext executionContext)
        {
            // A null collection closes the activity at once without running the child; an empty
            // collection closes on the first MoveNext instead.
            if (Collection == null)
                return ActivityExecutionStatus.Closed;
            // The enumerator is kept in a field so each completed child can resume the same pass
            // over the collection.
            enumerator = Collection.GetEnumerator();
            ExecuteNextActivity(executionContext);
            // Executing keeps the loop open; it only closes when ExecuteNextActivity finds the
            // enumerator exhausted.
            return ActivityExecutionStatus.Executing;
        }


        /// <summary>
        /// Completion handler for the enabled activity. Completes the executioncontext and calls ExecuteNextActivity
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void newActivity_Closed(object sender, ActivityExecutionStatusChangedEventArgs e)
        {
            // Unsubscribing first keeps a completed child instance from firing this handler again.
            e.Activity.Closed -= this.newActivity_Closed;

            // The sender is the parent's execution context, which owns the child contexts created
            // per iteration.
            ActivityExecutionContext context = sender as ActivityExecutionContext;
            ActivityExecutionContextManager mgr = context.ExecutionContextManager;
            ActivityExecutionContext childContext = mgr.GetExecutionContext(e.Activity);
            // The child context must be completed before the next one is created, so only one
            // iteration runs at a time.
            mgr.CompleteExecutionContext(childContext);
            ExecuteNextActivity(context);
        }


        /// <summary>
        /// Creates a new instance of the first child activity and executes it. This method is repeatedly called until 
        /// the collection is exhausted
        /// </summary>
        /// <param name="executionContext"></param>
        private void ExecuteNextActivity(ActivityExecutionContext executionContext)
        {
            // Every item, including the last, goes through here, so closing happens exactly once
            // after the final child completes.
            if (!enumerator.MoveNext())
            {
                executionContext.CloseActivity();
                return;
            }

            // Only the first enabled child is run; the validator reports an error unless there is
            // exactly one.
            Activity childActivity = EnabledActivities[0];
            //Create an executioncontext for the execution of the child activity
            ActivityExecutionContextManager executionContextMgr = executionContext.ExecutionContextManager;
            // A fresh execution context clones the child template, so each iteration runs a new
            // instance with its own state.
            ActivityExecutionContext childContext = executionContextMgr.CreateExecutionContext(childActivity);
            Activity newActivity = childContext.Activity;
            // The handler is attached to the clone, not the template, because the clone is what
            // reports Closed.
            newActivity.Closed += this.newActivity_Closed;

            //Set the value of the IterationVariable
            IterationVariable = enumerator.Current;

            //Set the value of the IterationString
            IterationString = IterationVariable == null ? null : IterationVariable.ToString();

            //Set the value of the IterationInteger
            int intValue = 0;
            // A failed parse leaves 0, so a non-numeric item such as "abc" yields IterationInteger
            // 0 rather than an error; "42" yields 42.
            int.TryParse(IterationString, out intValue);
            IterationInteger = intValue;

            //Execute the child activity
            childContext.ExecuteActivity(newActivity);
        }

        [System.Diagnostics.DebuggerNonUserCode]
        private void InitializeComponent()
        {
            this.CanModifyActivities = true;
            this.Name = "ForEach";
            this.CanModifyActivities = false;
        }
    }

    /// <summary>
    /// It can be used to customize the creation of a new ForEach Workflow Activity.
    /// In this case when a ForEach Activity is created a SequenceActivity is automatically added to the Enabled Activity collection of the ForEach Activity.
    /// </summary>
    [Serializable()]
    public class ForEachToolboxItem : ActivityToolboxItem
    {
        /// <summary>
        ///    Default constructor.
        /// </summary>
        /// <param name="type">The type.</param>
        public ForEachToolboxItem(Type type)
            : base(type)
        {
            DisplayName = LocalizedStrings.GetString("ForEachLoop");
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ForEachToolboxItem"/> class.
        /// </summary>
        /// <param name="info">The info.</param>
        /// <param name="context">The context.</param>
        public ForEachToolboxItem(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ForEachToolboxItem"/> class.
        /// </summary>
        /// <param name="host">The host on which the components are to be created.</param>
        /// <returns>The array of activities.</returns>
        protected override IComponent[] CreateComponentsCore(System.ComponentModel.Design.IDesignerHost host)
        {
            IComponent[] activities = base.CreateComponentsCore(host);
            // Only the first ForEach among the created components gets a default child
            // SequenceActivity, which satisfies the one-child rule.
            foreach (IComponent component in activities)
            {
                ForEach forEach = component as ForEach;
                if (forEach != null)
                {
                    SequenceActivity sequence = new SequenceActivity();
                    forEach.Activities.Add(sequence);
                    break;
                }
            }
            return activities;
        }
    }

    /// <summary>
    /// This class validates the ForEach activity. This validates to make sure the user provides just one child activity 
    /// </summary>
    internal sealed class MapForEachValidator : System.Workflow.ComponentModel.Compiler.CompositeActivityValidator
    {
        /// <summary>
        /// Implementation for Validate. The Validate method should return a validation error collection with the errors found. 
        /// The method should return an empty error collection to represent the case when the activity is being validated successfully.
        /// </summary>
        /// <param name="manager">A ValidationManager to use to gain access to services</param>
        /// <param name="obj">The activity the validate.</param>
        /// <returns>A non-null ValidationErrorCollection.</returns>
        public override ValidationErrorCollection Validate(System.Workflow.ComponentModel.Compiler.ValidationManager manager, object obj)
        {
            // Base composite errors are kept and this check's error is appended to them.
            ValidationErrorCollection errors = new ValidationErrorCollection(base.Validate(manager, obj));
            ForEach forEach = obj as ForEach;
            // Being handed anything other than a ForEach is a programming error, so it throws
            // rather than adding a validation error.
            if (forEach == null)
                throw new ArgumentException(LocalizedStrings.GetString("ObjectTypeNotExpected"), "obj");

            // The ForEach activity can contain only one child activity
            if (forEach.EnabledActivities.Count != 1)
            {
                errors.Add(new ValidationError(LocalizedStrings.GetString("ForEachShouldHaveOneChild"), 1547));
            }
            return errors;
        }
    }
}
