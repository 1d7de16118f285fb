/*
 * Slime has no movement logic of its own and moves only through Physics and damage knockback.
 * Update picks frame 0 while rising and frame 1 otherwise.
 */
using Mario.Tiles;
using SFML.Graphics;
using SFML.System;

namespace Mario.NPCS
{
    class Slime : NPC
    {
        public Animation slimeMove;

        /// <summary>
        /// Four heath, one damage, and worth 10 exp when killed.
        /// </summary>
        public Slime(Vector2f position, Level level) : base(position, new Vector2f(Tile.SIZE, Tile.SIZE), Content.NPC_Slime, Color.White, 4, 1, 10, true, NPCType.SLIME, level)
        {
            rect.TextureRect = new IntRect(0, 0, 44, 32);
            slimeMove = new Animation(Content.NPC_Slime, new Vector2i(0, 0), new Vector2i(44, 66), new Vector2i(44, 32), new Vector2i(0, 33), 10);
        }

        public override void Update()
        {
            if (velocity.Y < 0)
            {
                slimeMove.SetFrame(0);
            }
            else
            {
                slimeMove.SetFrame(1);
            }
            rect.TextureRect = slimeMove.frame;

        }
    }
}
