/*
 * Metal tile defined only by its texture, white tint and METAL type.
 */
using SFML.Graphics;

namespace Mario.Tiles
{
    class Tile_Metal : Tile
    {
        public Tile_Metal(Level level) : base(Content.Tile_Metal, Color.White, TileType.METAL, level)
        {
           
        }

    }
}
