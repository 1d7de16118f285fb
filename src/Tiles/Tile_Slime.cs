/*
 * An animated slime tile. Each Update advances its animation, copies the current frame into the
 * texture rect, then calls SlimeUpdate, an empty hook that subclasses override to add behaviour.
 */
using SFML.Graphics;
using SFML.System;
namespace Mario.Tiles
{
    class Tile_Slime : Tile
    {
        public Animation moveSlime;
        public Tile_Slime(Level level) : base(Content.TileList_Slime, Color.White, TileType.SLIME, level)
        {
            rect.TextureRect = new IntRect(0, 0, 16, 16);
            moveSlime = new Animation(Content.TileList_Slime, new Vector2i(0, 0), new Vector2i(32, 16), new Vector2i(16, 16), new Vector2i(16, 0), 20);
        }
        public virtual void SlimeUpdate()
        {

        }
        public override void Update()
        {
            moveSlime.Update();
            moveSlime.NextFrame();
            rect.TextureRect = moveSlime.frame;
            SlimeUpdate();
        }
    }
}
