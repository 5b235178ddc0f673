/*
 * Names the pane layout choices: square grids with a row or column preference, a single row or
 * column, and explicit row or column patterns.
 */
namespace Minetec.Components {
    public enum PaneLayout {
        ForceSquare,
        SquareColPreferred,
        SquareRowPreferred,
        SingleRow,
        SingleColumn,
        ExplicitCol12,
        ExplicitCol21,
        ExplicitCol23,
        ExplicitCol32,
        ExplicitRow12,
        ExplicitRow21,
        ExplicitRow23,
        ExplicitRow32
    }
}
