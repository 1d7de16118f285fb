/*
 * Dirt tile that refreshes its texture rect on each Update through the shared SetTileRect.
 */
using SFML.Graphics;

namespace Mario.Tiles
{
    class Tile_Dirt : Tile
    {
        public Tile_Dirt(Level level) : base(Content.TileList_Dirt, Color.White, TileType.DIRT, level)
        {
        }
        public override void Update()
        {
            SetTileRect();
        }
    }
}
