/*
 * Grass tile that re-runs the shared SetTileRect on every Update to choose its texture rect.
 */
using SFML.Graphics;

namespace Mario.Tiles
{
    class Tile_Grass : Tile
    {
        public Tile_Grass(Level level) : base(Content.TileList_Grass, Color.White, TileType.GRASS, level)
        {

        }
        public override void Update()
        {
            SetTileRect();
        }
    }
}
