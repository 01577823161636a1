/*
 * Code-behind for the custom UI ribbon tab; the constructor loads its XAML layout.
 */
namespace LorviRio.zenteZa.Link.CustomUI {

public partial class CustomUITabView : Fluent.RibbonTabControl {

    public CustomUITabView() {
        InitializeComponent();
    }
}

}
