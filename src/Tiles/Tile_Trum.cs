/*
 * Tile of type TRUM that re-runs the shared SetTileRect on each Update to pick its texture rect.
 */
using SFML.Graphics;
using SFML.System;
namespace Mario.Tiles
{
    class Tile_Trum : Tile
    {
        public Tile_Trum(Level level) : base(Content.TileList_Trum, Color.White ,TileType.TRUM, level)
        {

        }
        public override void Update()
        {
            SetTileRect();
        }
    }
}
