// Stand-in for the Fluent ribbon library: the ribbon controls that the Custom UI module's view uses,
// each on the WPF control it resembles.
using System.Windows.Controls;

namespace Fluent {

public class RibbonTabControl : TabControl {
    public RibbonTabItem SelectedTabItem => SelectedItem as RibbonTabItem;

    public bool IsMinimized { get; set; }
}

public class RibbonTabItem : TabItem {
}

public class RibbonGroupBox : HeaderedItemsControl {
}

public class TextBox : System.Windows.Controls.TextBox {
}

public class Button : System.Windows.Controls.Button {
}

}
