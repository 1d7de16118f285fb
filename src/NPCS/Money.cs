/*
 * Money is a spinning pickup. Each live frame it advances its animation, then tests its box
 * against the player's. On contact it adds its price to the player's exp, bursts five particles
 * and frees its slot in level.npc.
 */
using Mario.Particles;
using Mario.Tiles;
using SFML.Graphics;
using SFML.System;
using System;

namespace Mario.NPCS
{
    class Money : NPC
    {
        public Animation rotation;

        /// <summary>
        /// Passes price 5 and isEnemy false, so the player's stomp loop skips it and collecting it
        /// is worth 5 exp.
        /// </summary>
        public Money(Vector2f position, Level level) : base(position, new Vector2f(20, 20), Content.NPC_Money, Color.White, 10, 0, 5, false, NPCType.MONEY, level)
        {
            rotation = new Animation(Content.NPC_Money, new Vector2i(0, 0), new Vector2i(49, 11), new Vector2i(10, 11), new Vector2i(11, 0), 5);
            rect.TextureRect = new IntRect(0, 0, 10, 11);
        }

        public void CreateParticlesMoney(int count)
        {
            Random random = new Random();
            for (int i = 0; i < count; i++)
            {
                float x = random.Next(0, (int)sizeRect.X);
                new Particle_Money(Position + new Vector2f(x, 0), level);
            }
        }

        public void GetMoney()
        {
            CreateParticlesMoney(5);
            level.player.exp += price;
            level.npc[id] = null;
        }

        public void FindPlayer()
        {
            // The player's box is shifted by its rect origin because Player centres that origin
            // horizontally.
            FloatRect rectA = new FloatRect(level.player.Position - level.player.rect.Origin, level.player.sizeRect);
            FloatRect rectB = new FloatRect(Position, sizeRect);
            if (rectA.Intersects(rectB))
            {
                GetMoney();
            }
        }

        public override void Update()
        {
            rotation.Update();
            rotation.NextFrame();
            rect.TextureRect = rotation.frame;
            FindPlayer();
        }
    }
}
