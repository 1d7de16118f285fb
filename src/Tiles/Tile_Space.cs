/*
 * Space tile defined only by its texture, white tint and SPACE type.
 */
using SFML.Graphics;
using SFML.System;
namespace Mario.Tiles
{
    class Tile_Space : Tile
    {
        public Tile_Space(Level level) : base(Content.Tile_Space, Color.White ,TileType.SPACE, level)
        {

        }
    }
}
