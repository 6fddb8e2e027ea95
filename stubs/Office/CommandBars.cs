/*
 * Stand-in for Office's command bars (office.dll, Microsoft.Office.Core): a CommandBars collection
 * that any host (an Outlook explorer or inspector, an Excel application) owns and shows, its bars,
 * and their controls. Execute on a button raises Click and then, unless a handler set
 * CancelDefault, runs the BuiltInAction a host may hang on it to do the built-in command's work.
 * Every change raises CommandBars.OnUpdate, so a host can redraw its menus and tool strips.
 * Lookups by a name or caption that is not there throw ArgumentException, as Office does.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;

namespace Microsoft.Office.Core
{
    public delegate void _CommandBarsEvents_OnUpdateEventHandler();
    public delegate void _CommandBarButtonEvents_ClickEventHandler(CommandBarButton Ctrl, ref bool CancelDefault);
    public delegate void _CommandBarComboBoxEvents_ChangeEventHandler(CommandBarComboBox Ctrl);

    public class CommandBars : IEnumerable
    {
        private readonly List<CommandBar> bars = new List<CommandBar>();

        public event _CommandBarsEvents_OnUpdateEventHandler OnUpdate;

        public int Count => bars.Count;

        public CommandBar ActiveMenuBar => bars.Find(b => b.Type == MsoBarType.msoBarTypeMenuBar);

        /// <summary>A 1-based position or a bar name.</summary>
        public CommandBar this[object Index]
        {
            get
            {
                if (Index is string name)
                    return bars.Find(b => b.Name == name) ?? throw new ArgumentException("no command bar named " + name);
                int i = Convert.ToInt32(Index);
                if (i < 1 || i > bars.Count) throw new ArgumentException("no command bar at " + i);
                return bars[i - 1];
            }
        }

        /// <summary>
        /// Temporary is ignored in this stub, since it saves nothing between runs and every bar
        /// lasts only as long as its CommandBars; Office keeps a bar that is not temporary for the
        /// next session.
        /// </summary>
        public CommandBar Add(object Name = null, object Position = null, object MenuBar = null, object Temporary = null)
        {
            string name = Opt.Given(Name) ? (string)Name : "Custom " + (bars.Count + 1);
            if (bars.Exists(b => b.Name == name)) throw new ArgumentException("a command bar named " + name + " exists");
            var bar = new CommandBar(this, name, Opt.Given(MenuBar) && Convert.ToBoolean(MenuBar) ? MsoBarType.msoBarTypeMenuBar : MsoBarType.msoBarTypeNormal);
            if (Opt.Given(Position)) bar.Position = (MsoBarPosition)Convert.ToInt32(Position);
            bars.Add(bar);
            Changed();
            return bar;
        }

        public IEnumerator GetEnumerator() => bars.ToArray().GetEnumerator();

        internal int IndexOf(CommandBar bar) => bars.IndexOf(bar) + 1;

        internal void Remove(CommandBar bar) { bars.Remove(bar); Changed(); }

        internal void Changed() => OnUpdate?.Invoke();
    }

    public class CommandBar
    {
        private string name;
        private bool visible, enabled = true;
        private MsoBarPosition position = MsoBarPosition.msoBarTop;
        private MsoBarProtection protection;
        private int left, top, width, height, rowIndex;
        internal readonly CommandBars Root;

        internal CommandBar(CommandBars root, string name, MsoBarType type)
        {
            Root = root;
            this.name = name;
            Type = type;
            Controls = new CommandBarControls(this);
        }

        public CommandBarControls Controls { get; }
        public MsoBarType Type { get; }
        public bool BuiltIn { get; set; }
        public int Index => Root.IndexOf(this);
        public string Name { get => name; set => Set(ref name, value); }
        public bool Visible { get => visible; set => Set(ref visible, value); }
        public bool Enabled { get => enabled; set => Set(ref enabled, value); }
        public MsoBarPosition Position { get => position; set => Set(ref position, value); }
        public MsoBarProtection Protection { get => protection; set => Set(ref protection, value); }
        public int Left { get => left; set => Set(ref left, value); }
        public int Top { get => top; set => Set(ref top, value); }
        public int Width { get => width; set => Set(ref width, value); }
        public int Height { get => height; set => Set(ref height, value); }
        public int RowIndex { get => rowIndex; set => Set(ref rowIndex, value); }

        public void Delete()
        {
            if (BuiltIn) throw new InvalidOperationException("a built-in command bar can't be deleted");
            Root.Remove(this);
        }

        internal void Set<T>(ref T field, T value) { field = value; Root.Changed(); }
    }

    public class CommandBarControls : IEnumerable
    {
        internal readonly List<CommandBarControl> List = new List<CommandBarControl>();

        internal CommandBarControls(CommandBar parent) { Parent = parent; }

        public CommandBar Parent { get; }
        public int Count => List.Count;

        /// <summary>A 1-based position or a caption; the accelerator ampersands are ignored.</summary>
        public CommandBarControl this[object Index]
        {
            get
            {
                if (Index is string caption)
                    return List.Find(c => Opt.Plain(c.Caption) == Opt.Plain(caption)) ?? throw new ArgumentException("no control captioned " + caption);
                int i = Convert.ToInt32(Index);
                if (i < 1 || i > List.Count) throw new ArgumentException("no control at " + i);
                return List[i - 1];
            }
        }

        public CommandBarControl Add(object Type = null, object Id = null, object Parameter = null, object Before = null, object Temporary = null)
        {
            var type = Opt.Given(Type) ? (MsoControlType)Convert.ToInt32(Type) : MsoControlType.msoControlButton;
            CommandBarControl control;
            switch (type)
            {
                case MsoControlType.msoControlPopup: control = new CommandBarPopup(Parent); break;
                case MsoControlType.msoControlEdit:
                case MsoControlType.msoControlDropdown:
                case MsoControlType.msoControlComboBox: control = new CommandBarComboBox(Parent, type); break;
                default: control = new CommandBarButton(Parent, type); break;
            }
            // In this stub an Id only sets the property; Office, given the Id of a built-in
            // control, adds that control with its own caption, face and command.
            if (Opt.Given(Id)) control.Id = Convert.ToInt32(Id);
            if (Opt.Given(Parameter)) control.Parameter = Convert.ToString(Parameter);
            int at = Opt.Given(Before) ? Math.Max(0, Math.Min(List.Count, Convert.ToInt32(Before) - 1)) : List.Count;
            List.Insert(at, control);
            Parent.Root.Changed();
            return control;
        }

        public IEnumerator GetEnumerator() => List.ToArray().GetEnumerator();
    }

    public class CommandBarControl
    {
        private string caption = "", descriptionText = "", tooltipText = "", tag = "", onAction = "", parameter = "";
        private bool beginGroup, enabled = true, visible = true;
        private int width;

        internal CommandBarControl(CommandBar parent, MsoControlType type)
        {
            Parent = parent;
            Type = type;
        }

        public CommandBar Parent { get; }
        public MsoControlType Type { get; }
        public int Id { get; set; } = 1;
        public bool BuiltIn { get; set; }
        public int Index => Parent.Controls.List.IndexOf(this) + 1;
        public string Caption { get => caption; set => Parent.Set(ref caption, value ?? ""); }
        public string DescriptionText { get => descriptionText; set => Parent.Set(ref descriptionText, value ?? ""); }
        public string TooltipText { get => tooltipText; set => Parent.Set(ref tooltipText, value ?? ""); }
        public string Tag { get => tag; set => Parent.Set(ref tag, value ?? ""); }
        public string OnAction { get => onAction; set => Parent.Set(ref onAction, value ?? ""); }
        public string Parameter { get => parameter; set => Parent.Set(ref parameter, value ?? ""); }
        public bool BeginGroup { get => beginGroup; set => Parent.Set(ref beginGroup, value); }
        public bool Enabled { get => enabled; set => Parent.Set(ref enabled, value); }
        public bool Visible { get => visible; set => Parent.Set(ref visible, value); }
        public int Width { get => width; set => Parent.Set(ref width, value); }

        public void Delete(object Temporary = null)
        {
            Parent.Controls.List.Remove(this);
            Parent.Root.Changed();
        }

        /// <summary>Does what a click on the control does; a disabled control does nothing.</summary>
        public void Execute()
        {
            // In this stub OnAction is stored but never run; in Office a click runs the macro it
            // names.
            if (Enabled) OnExecute();
        }

        protected virtual void OnExecute()
        {
        }
    }

    public class CommandBarButton : CommandBarControl
    {
        private static stdole.IPictureDisp copiedFace;
        private int faceId;
        private MsoButtonStyle style = MsoButtonStyle.msoButtonAutomatic;
        private MsoButtonState state;
        private string shortcutText = "";
        private stdole.IPictureDisp picture, mask;

        internal CommandBarButton(CommandBar parent, MsoControlType type) : base(parent, type) { }

        public event _CommandBarButtonEvents_ClickEventHandler Click;

        /// <summary>The built-in command's work, set by the host that owns the bar; run after Click
        /// unless a handler cancels the default.</summary>
        public Action BuiltInAction { get; set; }

        public int FaceId { get => faceId; set => Parent.Set(ref faceId, value); }
        public MsoButtonStyle Style { get => style; set => Parent.Set(ref style, value); }
        public MsoButtonState State { get => state; set => Parent.Set(ref state, value); }
        public string ShortcutText { get => shortcutText; set => Parent.Set(ref shortcutText, value ?? ""); }
        public stdole.IPictureDisp Picture { get => picture; set => Parent.Set(ref picture, value); }
        public stdole.IPictureDisp Mask { get => mask; set => Parent.Set(ref mask, value); }

        /// <summary>
        /// Office's CopyFace puts the face on the Clipboard. This stub keeps it in a static field
        /// and copies only Picture, not Mask, so a face set only through FaceId copies as null, and
        /// PasteFace then writes that null over Picture.
        /// </summary>
        public void CopyFace() => copiedFace = picture;

        public void PasteFace() => Picture = copiedFace;

        protected override void OnExecute()
        {
            bool cancelDefault = false;
            Click?.Invoke(this, ref cancelDefault);
            if (!cancelDefault)
                BuiltInAction?.Invoke();
        }
    }

    public class CommandBarComboBox : CommandBarControl
    {
        private readonly List<string> items = new List<string>();
        private string text = "";

        internal CommandBarComboBox(CommandBar parent, MsoControlType type) : base(parent, type) { }

        public event _CommandBarComboBoxEvents_ChangeEventHandler Change;

        public string Text { get => text; set => Parent.Set(ref text, value ?? ""); }
        public int ListCount => items.Count;
        public int ListIndex { get => items.IndexOf(text) + 1; set => Text = items[value - 1]; }

        public string List(int Index) => items[Index - 1];

        public void AddItem(string Text, object Index = null)
        {
            items.Insert(Opt.Given(Index) ? Convert.ToInt32(Index) - 1 : items.Count, Text);
            Parent.Root.Changed();
        }

        public void RemoveItem(int Index)
        {
            items.RemoveAt(Index - 1);
            Parent.Root.Changed();
        }

        public void Clear()
        {
            items.Clear();
            Parent.Root.Changed();
        }

        /// <summary>Raises Change, as a choice or an edit of the text does.</summary>
        protected override void OnExecute() => Change?.Invoke(this);
    }

    public class CommandBarPopup : CommandBarControl
    {
        internal CommandBarPopup(CommandBar parent) : base(parent, MsoControlType.msoControlPopup)
        {
            CommandBar = new CommandBar(parent.Root, "", MsoBarType.msoBarTypePopup);
        }

        public CommandBar CommandBar { get; }
        public CommandBarControls Controls => CommandBar.Controls;
    }

    public class COMAddIns : IEnumerable
    {
        private readonly List<COMAddIn> addIns = new List<COMAddIn>();

        public int Count => addIns.Count;
        public COMAddIn this[object Index] => Index is string id ? addIns.Find(a => a.ProgId == id) : addIns[Convert.ToInt32(Index) - 1];

        /// <summary>Registers an add-in the host has loaded.</summary>
        public COMAddIn Add(string ProgId, string Description)
        {
            // Office's COMAddIns has no Add and lists the add-ins registered for the host; this
            // method is how a host of this stub fills the collection.
            var addIn = new COMAddIn { ProgId = ProgId, Description = Description, Connect = true };
            addIns.Add(addIn);
            return addIn;
        }

        public IEnumerator GetEnumerator() => addIns.ToArray().GetEnumerator();
    }

    public class COMAddIn
    {
        public string ProgId { get; set; }
        public string Description { get; set; }
        /// <summary>
        /// Setting Connect only stores the flag here; in Office, setting it to false unloads the
        /// add-in and setting it to true loads it.
        /// </summary>
        public bool Connect { get; set; }
        public object Object { get; set; }
    }

    internal static class Opt
    {
        /// <summary>False for an optional argument left out (null or Missing).</summary>
        public static bool Given(object o) => o != null && !(o is Missing);

        public static string Plain(string caption) => (caption ?? "").Replace("&", "");
    }
}
