/*
 * Hamster walks like Gumba, turning at walls and ledges, but it also animates and mirrors its
 * sprite to face the way it is moving.
 */
using Mario.Tiles;
using SFML.Graphics;
using SFML.System;

namespace Mario.NPCS
{
    class Hamster : NPC
    {
        public bool moveRight;
        public float speedMove;
        public Animation moveHamster;

        public Hamster(Vector2f position, Level level, float speedMove, bool moveRight) : base(position, new Vector2f(Tile.SIZE, Tile.SIZE), Content.NPC_Hamster, Color.White, 1, 1, 2, true, NPCType.HAMSTER, level)
        {
            this.moveRight = moveRight;
            this.speedMove = speedMove;
            // Centring the transform origin horizontally lets the Scale flip in Update mirror the
            // sprite in place instead of around its left edge.
            Origin = new Vector2f(Tile.SIZE / 2, 0);
            // Shows the first frame until Update replaces it with the animation's frame.
            rect.TextureRect = new IntRect(new Vector2i(0, 0), (Vector2i)sizeRect);
            moveHamster = new Animation(Content.NPC_Hamster, new Vector2i(0, 0), new Vector2i(33, 16), new Vector2i(16, 16), new Vector2i(16, 0), 10);
        }

        public override void Update()
        {
            moveHamster.Update();

            int tileX = (int)(Position.X / Tile.SIZE);
            int tileY = (int)(Position.Y / Tile.SIZE);

            // Same wall-or-edge test as Gumba: a solid tile ahead at tileY, or air beneath the
            // next step at tileY + 1, sends it left.
            if (level.GetTileType(tileX + 1, tileY) != TileType.AIR || level.GetTileType(tileX + 1, tileY + 1) == TileType.AIR)
            {
                moveRight = false;
            }
            tileX = (int)((Position.X - 1) / Tile.SIZE);
            if (level.GetTileType(tileX, tileY) != TileType.AIR || level.GetTileType(tileX, tileY + 1) == TileType.AIR)
            {
                moveRight = true;
            }
            if (moveRight)
            {
                Scale = new Vector2f(1, 1);
                velocity = new Vector2f(speedMove, velocity.Y);
            }
            if (!moveRight)
            {
                // A negative X scale flips the whole NPC transform, which Draw multiplies into the
                // render states.
                Scale = new Vector2f(-1, 1);
                velocity = new Vector2f(-speedMove, velocity.Y);
            }
            moveHamster.NextFrame();
            rect.TextureRect = moveHamster.frame;
        }
    }
}
